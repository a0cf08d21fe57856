' Part of the SQL Server stand-in (see Program.vb): one TDS data type (TYPE_INFO) with the reading and
' writing of its values, and the choice of a TDS type for a MariaDB result column.
Imports System.IO
Imports System.Numerics
Imports System.Text
Imports MySqlConnector

''' <summary>
''' Holds one TDS type as a code plus length, precision, scale and collation, and uses those fields
''' to choose how each value is framed: fixed width, a one-byte length, a two-byte length, a
''' four-byte length for the long types, or chunked PLP for Xml and the (max) forms. ReadInfo and
''' WriteInfo move the type description itself, and ReadValue and WriteValue move values framed by
''' it. Decode and Encode turn the payload bytes into .NET values and back. FromColumn and ForOutput
''' pick from the nullable and two-byte-length types, which WriteValue can send; WriteValue throws
''' for fixed-width and long codes.
''' </summary>
Friend Class TdsType
    ' Type codes (MS-TDS 2.2.5.4).
    Public Const NullType As Byte = &H1F, Int1 As Byte = &H30, Bit As Byte = &H32, Int2 As Byte = &H34, Int4 As Byte = &H38,
        DateTim4 As Byte = &H3A, Flt4 As Byte = &H3B, Money As Byte = &H3C, DateTime As Byte = &H3D, Flt8 As Byte = &H3E,
        Money4 As Byte = &H7A, Int8 As Byte = &H7F, Guid As Byte = &H24, IntN As Byte = &H26, DecimalOld As Byte = &H37,
        NumericOld As Byte = &H3F, BitN As Byte = &H68, DecimalN As Byte = &H6A, NumericN As Byte = &H6C, FltN As Byte = &H6D,
        MoneyN As Byte = &H6E, DateTimN As Byte = &H6F, DateN As Byte = &H28, TimeN As Byte = &H29, DateTime2N As Byte = &H2A,
        DateTimeOffsetN As Byte = &H2B, CharOld As Byte = &H2F, VarCharOld As Byte = &H27, BinaryOld As Byte = &H2D,
        VarBinaryOld As Byte = &H25, BigVarBinary As Byte = &HA5, BigVarChar As Byte = &HA7, BigBinary As Byte = &HAD,
        BigChar As Byte = &HAF, NVarChar As Byte = &HE7, NChar As Byte = &HEF, Xml As Byte = &HF1, Text As Byte = &H23,
        Image As Byte = &H22, NText As Byte = &H63

    ''' <summary>SQL_Latin1_General_CP1_CI_AS.</summary>
    Public Shared ReadOnly DefaultCollation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Code As Byte
    Public MaxLen As Integer
    Public Precision As Byte
    Public Scale As Byte
    Public Collation As Byte() = DefaultCollation

    Public Sub New(code As Byte, Optional maxLen As Integer = 0, Optional precision As Byte = 0, Optional scale As Byte = 0)
        Me.Code = code : Me.MaxLen = maxLen : Me.Precision = precision : Me.Scale = scale
    End Sub

    Private Function IsFixed() As Boolean
        Return Code = NullType OrElse Code = Int1 OrElse Code = Bit OrElse Code = Int2 OrElse Code = Int4 OrElse
            Code = DateTim4 OrElse Code = Flt4 OrElse Code = Money OrElse Code = DateTime OrElse Code = Flt8 OrElse
            Code = Money4 OrElse Code = Int8
    End Function

    Private Function HasUShortLen() As Boolean
        Return Code = BigVarBinary OrElse Code = BigBinary OrElse IsCharType() AndAlso Code <> Text AndAlso Code <> NText AndAlso
            Code <> CharOld AndAlso Code <> VarCharOld
    End Function

    Private Function IsCharType() As Boolean
        Return Code = BigVarChar OrElse Code = BigChar OrElse Code = NVarChar OrElse Code = NChar OrElse Code = Text OrElse
            Code = NText OrElse Code = CharOld OrElse Code = VarCharOld
    End Function

    Private Function IsLong() As Boolean
        Return Code = Text OrElse Code = NText OrElse Code = Image
    End Function

    Private Function IsPlp() As Boolean
        Return Code = Xml OrElse HasUShortLen() AndAlso MaxLen = &HFFFF
    End Function

    Private Function IsUnicode() As Boolean
        Return Code = NVarChar OrElse Code = NChar OrElse Code = NText OrElse Code = Xml
    End Function

    ''' <summary>The TDS type for a MariaDB result column.</summary>
    Public Shared Function FromColumn(col As MySqlDbColumn) As TdsType
        Dim size = If(col.ColumnSize, 0)
        Select Case col.ProviderType
            Case MySqlDbType.Bool : Return New TdsType(BitN, 1)
            Case MySqlDbType.Bit : Return If(size <= 1, New TdsType(BitN, 1), New TdsType(IntN, 8))
            Case MySqlDbType.Byte, MySqlDbType.UByte : Return New TdsType(IntN, 1)
            Case MySqlDbType.Int16 : Return New TdsType(IntN, 2)
            Case MySqlDbType.UInt16, MySqlDbType.Int24, MySqlDbType.UInt24, MySqlDbType.Int32, MySqlDbType.Year, MySqlDbType.Null
                Return New TdsType(IntN, 4)
            Case MySqlDbType.UInt32, MySqlDbType.Int64, MySqlDbType.UInt64 : Return New TdsType(IntN, 8)
            Case MySqlDbType.Decimal, MySqlDbType.NewDecimal
                Dim p = CByte(Math.Min(38, Math.Max(1, If(col.NumericPrecision, 38))))
                Return New TdsType(DecimalN, 17, p, CByte(Math.Min(p, If(col.NumericScale, 0))))
            Case MySqlDbType.Float : Return New TdsType(FltN, 4)
            Case MySqlDbType.Double : Return New TdsType(FltN, 8)
            Case MySqlDbType.DateTime, MySqlDbType.Timestamp, MySqlDbType.Date, MySqlDbType.Newdate
                Return New TdsType(DateTimN, 8)
            Case MySqlDbType.Time : Return New TdsType(TimeN, 5, 0, 7)
            Case MySqlDbType.Guid : Return New TdsType(Guid, 16)
            Case MySqlDbType.Binary, MySqlDbType.VarBinary, MySqlDbType.TinyBlob, MySqlDbType.Blob, MySqlDbType.MediumBlob,
                 MySqlDbType.LongBlob, MySqlDbType.Geometry
                Return New TdsType(BigVarBinary, If(size >= 1 AndAlso size <= 8000, size, &HFFFF))
            Case Else
                Return New TdsType(NVarChar, If(size >= 1 AndAlso size <= 4000, size * 2, If(size < 1, 2, &HFFFF)))
        End Select
    End Function

    ''' <summary>The type to send an output parameter back in: the type it came in, long types as their (max) forms.</summary>
    Public Function ForOutput() As TdsType
        Select Case Code
            Case NText, Xml : Return New TdsType(NVarChar, &HFFFF)
            Case Text : Return New TdsType(BigVarChar, &HFFFF)
            Case Image : Return New TdsType(BigVarBinary, &HFFFF)
            Case Int1, Int2, Int4, Int8 : Return New TdsType(IntN, MaxLen)
            Case Bit : Return New TdsType(BitN, 1)
            Case Flt4, Flt8 : Return New TdsType(FltN, MaxLen)
            Case Money, Money4 : Return New TdsType(MoneyN, MaxLen)
            Case DateTime, DateTim4 : Return New TdsType(DateTimN, MaxLen)
            Case NullType : Return New TdsType(IntN, 4)
            Case DecimalOld, NumericOld : Return New TdsType(DecimalN, MaxLen, Precision, Scale)
            Case CharOld, VarCharOld : Return New TdsType(BigVarChar, Math.Max(1, MaxLen))
            Case BinaryOld, VarBinaryOld : Return New TdsType(BigVarBinary, Math.Max(1, MaxLen))
            Case Else : Return Me
        End Select
    End Function

    ' ---- TYPE_INFO ----

    Public Shared Function ReadInfo(r As BinaryReader) As TdsType
        Dim t As New TdsType(r.ReadByte())
        Select Case t.Code
            Case NullType : t.MaxLen = 0
            Case Int1, Bit : t.MaxLen = 1
            Case Int2 : t.MaxLen = 2
            Case Int4, DateTim4, Flt4, Money4 : t.MaxLen = 4
            Case Money, DateTime, Flt8, Int8 : t.MaxLen = 8
            Case Guid, IntN, BitN, FltN, MoneyN, DateTimN, CharOld, VarCharOld, BinaryOld, VarBinaryOld
                t.MaxLen = r.ReadByte()
            Case DecimalOld, NumericOld, DecimalN, NumericN
                t.MaxLen = r.ReadByte() : t.Precision = r.ReadByte() : t.Scale = r.ReadByte()
            Case DateN : t.MaxLen = 3
            Case TimeN, DateTime2N, DateTimeOffsetN : t.Scale = r.ReadByte()
            Case BigVarBinary, BigBinary : t.MaxLen = r.ReadUInt16()
            Case BigVarChar, BigChar, NVarChar, NChar : t.MaxLen = r.ReadUInt16() : t.Collation = r.ReadBytes(5)
            Case Text, NText : t.MaxLen = r.ReadInt32() : t.Collation = r.ReadBytes(5)
            Case Image : t.MaxLen = r.ReadInt32()
            Case Xml
                If r.ReadByte() <> 0 Then
                    r.ReadBytes(r.ReadByte() * 2) : r.ReadBytes(r.ReadByte() * 2) : r.ReadBytes(r.ReadUInt16() * 2)
                End If
            Case Else
                ' Type codes with no case here throw, sql_variant among them, whereas SQL Server
                ' accepts sql_variant parameters.
                Throw New NotSupportedException($"The SQL Server stand-in does not take TDS data type 0x{t.Code:X2}.")
        End Select
        If t.IsCharType() AndAlso (t.Code = CharOld OrElse t.Code = VarCharOld) Then t.Collation = DefaultCollation
        Return t
    End Function

    Public Sub WriteInfo(w As BinaryWriter)
        w.Write(Code)
        Select Case Code
            Case Guid, IntN, BitN, FltN, MoneyN, DateTimN : w.Write(CByte(MaxLen))
            Case DecimalN, NumericN : w.Write(CByte(MaxLen)) : w.Write(Precision) : w.Write(Scale)
            Case TimeN, DateTime2N, DateTimeOffsetN : w.Write(Scale)
            Case BigVarBinary, BigBinary : w.Write(CUShort(MaxLen))
            Case BigVarChar, BigChar, NVarChar, NChar : w.Write(CUShort(MaxLen)) : w.Write(Collation)
            Case Xml : w.Write(CByte(0))
        End Select
    End Sub

    ' ---- values ----

    ''' <summary>Reads one value (RPC parameter) as a .NET value, DBNull for NULL.</summary>
    Public Function ReadValue(r As BinaryReader) As Object
        Dim data As Byte()
        If IsFixed() Then
            data = r.ReadBytes(MaxLen)
        ElseIf IsPlp() Then
            Dim total = r.ReadUInt64()
            If total = ULong.MaxValue Then Return DBNull.Value
            Using ms As New MemoryStream()
                Do
                    Dim chunk = r.ReadUInt32()
                    If chunk = 0 Then Exit Do
                    ms.Write(r.ReadBytes(CInt(chunk)))
                Loop
                data = ms.ToArray()
            End Using
        ElseIf HasUShortLen() Then
            Dim n = r.ReadUInt16()
            If n = &HFFFF Then Return DBNull.Value
            data = r.ReadBytes(n)
        ElseIf IsLong() Then
            Dim n = r.ReadInt32()
            If n = -1 Then Return DBNull.Value
            data = r.ReadBytes(n)
        Else
            Dim n = r.ReadByte()
            If n = 0 Then Return If(Code = CharOld OrElse Code = VarCharOld OrElse Code = BinaryOld OrElse Code = VarBinaryOld,
                                    Nothing, DBNull.Value)
            data = r.ReadBytes(n)
        End If
        Return Decode(data)
    End Function

    Private Function Decode(b As Byte()) As Object
        Select Case Code
            Case NullType : Return DBNull.Value
            Case Int1, Int2, Int4, Int8, IntN
                Select Case b.Length
                    Case 1 : Return b(0)
                    Case 2 : Return BitConverter.ToInt16(b, 0)
                    Case 4 : Return BitConverter.ToInt32(b, 0)
                    Case Else : Return BitConverter.ToInt64(b, 0)
                End Select
            Case Bit, BitN : Return b(0) <> 0
            Case Flt4, Flt8, FltN : Return If(b.Length = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
            Case Money, Money4, MoneyN
                If b.Length = 4 Then Return BitConverter.ToInt32(b, 0) / 10000D
                Return ((CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
            Case DateTime, DateTim4, DateTimN
                If b.Length = 4 Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddTicks(CLng(Math.Round(BitConverter.ToUInt32(b, 4) * 100000.0 / 3)))
            Case Guid : Return New Guid(b)
            Case DecimalOld, NumericOld, DecimalN, NumericN
                Dim m(11) As Byte
                ' Only the first twelve mantissa bytes are kept, so this reads at most a 96-bit
                ' mantissa, whereas a SQL Server decimal can hold up to 38 digits in sixteen
                ' bytes.
                Array.Copy(b, 1, m, 0, Math.Min(12, b.Length - 1))
                Return New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), b(0) = 0, Scale)
            Case DateN : Return New Date(1, 1, 1).AddDays(UInt(b, 0, 3))
            Case TimeN : Return New TimeSpan(UInt(b, 0, b.Length) * TimeFactor())
            Case DateTime2N, DateTimeOffsetN
                Dim tl = b.Length - If(Code = DateTime2N, 3, 5)
                Dim d = New Date(1, 1, 1).AddDays(UInt(b, tl, 3)).AddTicks(UInt(b, 0, tl) * TimeFactor())
                Return If(Code = DateTime2N, d, d.AddMinutes(BitConverter.ToInt16(b, tl + 3)))
            Case BigVarBinary, BigBinary, BinaryOld, VarBinaryOld, Image : Return b
            Case Else
                ' Non-Unicode text is decoded as Latin-1 whatever Collation holds, whereas SQL
                ' Server uses the code page its collation names; for SQL_Latin1_General_CP1_CI_AS
                ' that is Windows-1252, which differs from Latin-1 in bytes 0x80 to 0x9F.
                Dim s = If(IsUnicode(), Encoding.Unicode.GetString(b), Encoding.Latin1.GetString(b))
                Return If(Code = Xml, s.TrimStart(ChrW(&HFEFF)), s)
        End Select
    End Function

    Private Shared Function UInt(b As Byte(), start As Integer, count As Integer) As Long
        Dim v = 0L
        For i = count - 1 To 0 Step -1
            v = (v << 8) Or b(start + i)
        Next
        Return v
    End Function

    Private Function TimeFactor() As Long
        Return CLng(Math.Pow(10, 7 - Scale))
    End Function

    Private Function TimeLength() As Integer
        Return If(Scale <= 2, 3, If(Scale <= 4, 4, 5))
    End Function

    ''' <summary>Writes a value (row column or output parameter) in this type; Nothing/DBNull as NULL.</summary>
    Public Sub WriteValue(w As BinaryWriter, value As Object)
        Dim isNull = value Is Nothing OrElse TypeOf value Is DBNull
        If IsPlp() Then
            If isNull Then w.Write(ULong.MaxValue) : Return
            Dim data = Encode(value)
            w.Write(CULng(data.Length))
            If data.Length > 0 Then w.Write(CUInt(data.Length)) : w.Write(data)
            w.Write(0UI)
        ElseIf HasUShortLen() Then
            If isNull Then w.Write(UShort.MaxValue) : Return
            Dim data = Encode(value)
            w.Write(CUShort(data.Length)) : w.Write(data)
        ElseIf Code = DateN OrElse Code = TimeN OrElse Code = DateTime2N OrElse Code = DateTimeOffsetN OrElse
               Code = Guid OrElse Code = IntN OrElse Code = BitN OrElse Code = FltN OrElse Code = MoneyN OrElse
               Code = DateTimN OrElse Code = DecimalN OrElse Code = NumericN Then
            If isNull Then w.Write(CByte(0)) : Return
            Dim data = Encode(value)
            w.Write(CByte(data.Length)) : w.Write(data)
        Else
            Throw New NotSupportedException($"The SQL Server stand-in does not send TDS data type 0x{Code:X2}.")
        End If
    End Sub

    Private Function Encode(v As Object) As Byte()
        Select Case Code
            Case IntN
                Select Case MaxLen
                    Case 1 : Return {CByte(ToLong(v) And &HFF)}
                    Case 2 : Return BitConverter.GetBytes(CShort(ToLong(v)))
                    Case 4 : Return BitConverter.GetBytes(CInt(ToLong(v)))
                    Case Else : Return BitConverter.GetBytes(ToLong(v))
                End Select
            Case BitN : Return {If(ToBool(v), 1, 0)}
            Case FltN : Return If(MaxLen = 4, BitConverter.GetBytes(Convert.ToSingle(v)), BitConverter.GetBytes(Convert.ToDouble(v)))
            Case MoneyN
                Dim units = CLng(Math.Round(Convert.ToDecimal(v) * 10000D, MidpointRounding.AwayFromZero))
                If MaxLen = 4 Then Return BitConverter.GetBytes(CInt(units))
                Return BitConverter.GetBytes(CInt(units >> 32)).Concat(BitConverter.GetBytes(CUInt(units And &HFFFFFFFFL))).ToArray()
            Case DateTimN
                Dim d = ToDate(v)
                If MaxLen = 4 Then
                    Dim m = CInt(Math.Round(d.TimeOfDay.TotalMinutes))
                    Return BitConverter.GetBytes(CUShort((d.Date - New Date(1900, 1, 1)).Days + m \ 1440)).
                        Concat(BitConverter.GetBytes(CUShort(m Mod 1440))).ToArray()
                End If
                Dim days = (d.Date - New Date(1900, 1, 1)).Days
                Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks * 3 / 100000.0))
                If ticks >= 300L * 86400 Then days += 1 : ticks = 0
                Return BitConverter.GetBytes(days).Concat(BitConverter.GetBytes(CUInt(ticks))).ToArray()
            Case DateN : Return LowBytes((ToDate(v).Date - Date.MinValue).Days, 3)
            Case TimeN
                Dim ts = If(TypeOf v Is TimeSpan, CType(v, TimeSpan), ToDate(v).TimeOfDay)
                Return LowBytes(ts.Ticks \ TimeFactor(), TimeLength())
            Case DateTime2N, DateTimeOffsetN
                Dim d = ToDate(v)
                Dim b = LowBytes(d.TimeOfDay.Ticks \ TimeFactor(), TimeLength()).Concat(LowBytes((d.Date - Date.MinValue).Days, 3))
                Return If(Code = DateTime2N, b, b.Concat({CByte(0), CByte(0)})).ToArray()
            Case Guid : Return ToGuid(v).ToByteArray()
            Case DecimalN, NumericN
                Dim d = Decimal.Round(Convert.ToDecimal(v), Scale, MidpointRounding.AwayFromZero)
                Dim bits = Decimal.GetBits(d)
                Dim mant = (New BigInteger(CUInt(bits(2))) << 64) + (New BigInteger(CUInt(bits(1))) << 32) + New BigInteger(CUInt(bits(0)))
                mant *= BigInteger.Pow(10, Scale - ((bits(3) >> 16) And &HFF))
                Dim m = mant.ToByteArray(isUnsigned:=True)
                Dim result(Math.Max(MaxLen, m.Length + 1) - 1) As Byte
                result(0) = If(bits(3) < 0, CByte(0), CByte(1))
                Array.Copy(m, 0, result, 1, m.Length)
                Return result
            Case BigVarBinary, BigBinary, Image
                If TypeOf v Is Byte() Then Return CType(v, Byte())
                If TypeOf v Is System.Guid Then Return CType(v, System.Guid).ToByteArray()
                Return Encoding.UTF8.GetBytes(ToStr(v))
            Case Else
                ' Non-Unicode text is likewise encoded as Latin-1 without regard to Collation,
                ' unlike SQL Server, which uses the collation's code page.
                Return If(IsUnicode(), Encoding.Unicode.GetBytes(ToStr(v)), Encoding.Latin1.GetBytes(ToStr(v)))
        End Select
    End Function

    Private Shared Function LowBytes(v As Long, count As Integer) As Byte()
        Return BitConverter.GetBytes(v).Take(count).ToArray()
    End Function

    ' ---- conversions of MariaDB values (user variables come back as numbers, strings or bytes) ----

    Private Shared Function ToStr(v As Object) As String
        If TypeOf v Is Byte() Then Return Encoding.UTF8.GetString(CType(v, Byte()))
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff")
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ToLong(v As Object) As Long
        If TypeOf v Is Byte() OrElse TypeOf v Is String Then Return CLng(Decimal.Parse(ToStr(v)))
        Return Convert.ToInt64(v)
    End Function

    Private Shared Function ToBool(v As Object) As Boolean
        If TypeOf v Is Byte() OrElse TypeOf v Is String Then
            Dim s = ToStr(v).Trim()
            Return Not (s = "0" OrElse s.Equals("false", StringComparison.OrdinalIgnoreCase) OrElse s = "")
        End If
        Return Convert.ToBoolean(v)
    End Function

    Private Shared Function ToDate(v As Object) As Date
        If TypeOf v Is Date Then Return CDate(v)
        If TypeOf v Is DateTimeOffset Then Return CType(v, DateTimeOffset).DateTime
        Return Date.Parse(ToStr(v), Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ToGuid(v As Object) As System.Guid
        If TypeOf v Is System.Guid Then Return CType(v, System.Guid)
        If TypeOf v Is Byte() AndAlso CType(v, Byte()).Length = 16 Then Return New System.Guid(CType(v, Byte()))
        Return System.Guid.Parse(ToStr(v))
    End Function

End Class
