Namespace Global.MSOffice

    ''' <summary>
    ''' Office constants for late-bound Excel calls, with the values Excel defines.
    ''' </summary>
    Public NotInheritable Class OfficeConst

        Public Enum XlRangeAutoFormat
            xlRangeAutoFormatSimple = -4154
        End Enum

    End Class

End Namespace
