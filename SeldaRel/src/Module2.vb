' Holds session-wide state (user identity, home institution, access level, language, connection
' string, zoom and scale ratios) alongside lenient converters that turn stored strings into fonts,
' colors, alignments, booleans, integers and dates, plus XML writers that skip empty values.
' ParseUserProfile fills the user globals, which keep their default values until it runs. The
' converters fall back instead of throwing: the default font, Transparent, TopLeft, an unchanged
' ByRef variable, or a Nothing date. ColorToString produces strings that ParseColor reads back,
' using #AARRGGBB when the color is not fully opaque.
Option Explicit On
Imports System.Drawing.Text

Friend Module Module2

    Friend g_LanguageID As Short
    Friend g_connectionString As String = String.Empty
    Friend g_homeInstitutionName As String = String.Empty
    Friend g_count As Integer
    Friend g_userID As Integer
    Friend g_userName As String
    Friend g_userType As Short
    Friend g_homeInstitutionID As Short
    Friend g_accessLevel As Short
    Friend g_ZoomRatio As Single = 1
    Friend g_ScaleRatio As Single = 1

    ''' <summary>
    ''' Sets the user globals from the user's UID XML.
    ''' </summary>
    Friend Sub ParseUserProfile(ByVal userInfo As String)
        ' Nothing here catches errors, so a failing UID constructor or a CShort overflow on a
        ' value outside the Short range propagates to the caller.
        Dim user As New PtDataAdaptor.UID(userInfo)
        g_userID = user.UserID
        g_userName = user.UserName
        g_userType = CShort(user.UserType)
        g_homeInstitutionID = CShort(user.HomeInstitutionID)
        g_homeInstitutionName = user.HomeInstitutionName
        g_accessLevel = CShort(user.AccessLevel)
    End Sub

    Friend Function ParseFont(ByVal strFont As String) As Font

        Try
            ' A Nothing string throws on .Length, and the Catch turns that into the default font
            ' as well.
            If strFont.Length = 0 Then
                Return Control.DefaultFont
            End If
            Dim converter As FontConverter = New FontConverter()
            Return CType(converter.ConvertFromString(strFont), Font)
        Catch ex As Exception
            Return Control.DefaultFont
        End Try

    End Function

    Friend Function ParseColor(ByVal strColor As String) As Color

        Try
            strColor = strColor.Trim
            Dim r As Integer
            Dim g As Integer
            Dim b As Integer
            Dim a As Integer
            If strColor.StartsWith("#") Then
                ' Nine characters means #AARRGGBB, so "#80FF0000" gives a=128, r=255, g=0, b=0, a
                ' half-transparent red. Other forms, such as #RRGGBB or color names, go to
                ' FromHtml, and any parse failure yields Transparent.
                If strColor.Length = 9 Then
                    a = Convert.ToInt32(strColor.Substring(1, 2), 16)
                    r = Convert.ToInt32(strColor.Substring(3, 2), 16)
                    g = Convert.ToInt32(strColor.Substring(5, 2), 16)
                    b = Convert.ToInt32(strColor.Substring(7, 2), 16)
                    Return Color.FromArgb(a, r, g, b)
                Else
                    Return System.Drawing.ColorTranslator.FromHtml(strColor)
                End If
            Else
                Return System.Drawing.ColorTranslator.FromHtml(strColor)
            End If
        Catch ex As Exception
            Return Color.Transparent
        End Try

    End Function

    Public Function ColorToString(ByVal colour As Color) As String

        ' Opaque colors take ToHtml's form, and Transparent gets its name, so only the remaining
        ' partly transparent colors need the alpha prefix.
        If colour.A = &HFF Then
            Return ColorTranslator.ToHtml(colour)
        End If
        If colour = Color.Transparent Then
            Return "Transparent"
        End If

        ' Prefixing "00" and keeping the last two characters pads the hex alpha, so A=5 gives
        ' "005" and then "05". It is joined with the RRGGBB digits into the nine-character form
        ' ParseColor reads.
        Dim alpha As String = "00" + Hex(colour.A)
        If alpha.Length > 2 Then
            alpha = alpha.Substring(alpha.Length - 2, 2)
        End If
        Return String.Format("#{0}{1}", alpha, ColorTranslator.ToHtml(colour).Substring(1, 6))

    End Function

    Friend Function ParseContentAlignment(ByVal strAlignment As String) As ContentAlignment

        Dim enumResult As ContentAlignment = ContentAlignment.TopLeft
        ' Matching ignores case, and "center", "left" and "right" are short aliases. Any
        ' unrecognized text stays TopLeft.
        Select Case strAlignment.ToLower
            Case "bottomcenter"
                enumResult = ContentAlignment.BottomCenter
            Case "bottomleft"
                enumResult = ContentAlignment.BottomLeft
            Case "bottomright"
                enumResult = ContentAlignment.BottomRight
            Case "middlecenter", "center"
                enumResult = ContentAlignment.MiddleCenter
            Case "middleleft"
                enumResult = ContentAlignment.MiddleLeft
            Case "middleright"
                enumResult = ContentAlignment.MiddleRight
            Case "topcenter"
                enumResult = ContentAlignment.TopCenter
            Case "topleft", "left"
                enumResult = ContentAlignment.TopLeft
            Case "topright", "right"
                enumResult = ContentAlignment.TopRight
        End Select
        Return enumResult

    End Function

    Friend Sub ParseBoolean(ByVal strValue As String, ByRef variable As Boolean)

        strValue = strValue.ToLower
        ' Text other than true, yes, false or no leaves the variable unchanged, so callers preload
        ' a default. Or evaluates both comparisons.
        If strValue = "true" Or strValue = "yes" Then
            variable = True
        ElseIf strValue = "false" Or strValue = "no" Then
            variable = False
        End If

    End Sub

    Friend Sub ParseInteger(ByVal strValue As String, ByRef variable As Integer)

        Try
            ' Non-numeric text leaves the variable unchanged, and so does an out-of-range value,
            ' because CInt's overflow is swallowed. CInt rounds fractions to even, so "2.5" gives
            ' 2 and "3.5" gives 4.
            If IsNumeric(strValue) Then
                variable = CInt(strValue)
            End If
        Catch ex As Exception
        End Try

    End Sub

    Friend Sub WriteAnElement(ByVal writer As Xml.XmlWriter, ByVal elementName As String, ByVal elementValue As String)

        ' And does not short-circuit, so a Nothing name or value throws here rather than being
        ' skipped.
        If elementName.Length > 0 And elementValue.Length > 0 Then
            writer.WriteStartElement(elementName)
            writer.WriteValue(elementValue)
            writer.WriteEndElement()
        End If

    End Sub

    Friend Sub WriteDateElement(ByVal writer As Xml.XmlWriter, ByVal elementName As String, ByVal elementValue As Date)

        ' Comparing with Nothing tests against the Date type's default value, so an unset date
        ' writes no element.
        If elementName.Length > 0 And elementValue <> Nothing Then
            writer.WriteStartElement(elementName)
            writer.WriteValue(elementValue.ToString("yyyy-MM-dd"))
            writer.WriteEndElement()
        End If

    End Sub

    Friend Function ConvertDate(ByVal strDate As String) As Date

        Dim dateResult As Date = Nothing
        ' Strings shorter than eight characters return Nothing. A dash after the first character
        ' routes to Date.Parse, whose exceptions are not caught. Otherwise the first eight
        ' characters are read as yyyyMMdd.
        If strDate.Length > 7 Then
            If strDate.IndexOf("-") > 0 Then
                dateResult = Date.Parse(strDate)
                If dateResult.Year < 1900 Then
                    dateResult = Nothing
                End If
            Else
                Dim strYear As String = strDate.Substring(0, 4)
                Dim strMonth As String = strDate.Substring(4, 2)
                Dim strDay As String = strDate.Substring(6, 2)
                Try
                    If IsNumeric(strYear) And IsNumeric(strMonth) And IsNumeric(strDay) Then
                        ' This branch requires a year above 1900, while the dash branch also
                        ' accepts 1900. Errors from DateSerial are swallowed, which leaves
                        ' Nothing.
                        If Val(strYear) > 1900 Then
                            dateResult = DateSerial(strYear, strMonth, strDay)
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        End If

        Return dateResult

    End Function

End Module
