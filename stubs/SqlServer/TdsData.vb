' Part of the stand-in for Microsoft SQL Server (see Program.vb): the TDS data types that the
' site's SqlClient sends as parameters and that the stand-in writes back as columns and output
' parameters, with their TYPE_INFO and value encodings.
Imports System.Numerics

''' <summary>One TDS TYPE_INFO: the type code and what follows it.</summary>
Public Class TdsType
    Public Code As Byte
    Public Length As Integer
    Public Precision As Byte
    Public Scale As Byte
    Public Collation As Byte()

    Public Const IntN As Byte = &H26, BitN As Byte = &H68, FltN As Byte = &H6D, DecimalN As Byte = &H6A,
        NumericN As Byte = &H6C, DateTimeN As Byte = &H6F, DateN As Byte = &H28, DateTime2N As Byte = &H2A,
        BigVarChar As Byte = &HA7, BigChar As Byte = &HAF, NVarChar As Byte = &HE7, NChar As Byte = &HEF,
        Xml As Byte = &HF1, BigVarBinary As Byte = &HA5, Guid As Byte = &H24

    ''' <summary>SQL_Latin1_General_CP1_CI_AS: code page 1252.</summary>
    Public Shared ReadOnly DefaultCollation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Public Shared ReadOnly Ansi As Encoding = Encoding.GetEncoding(1252)
    Private Shared ReadOnly BaseDate As New DateTime(1900, 1, 1)

    Public ReadOnly Property IsPlp As Boolean
        Get
            Return Code = Xml OrElse ((Code = BigVarChar OrElse Code = NVarChar OrElse Code = BigVarBinary) AndAlso Length = &HFFFF)
        End Get
    End Property

    ''' <summary>The column type that carries values of a MariaDB result column's .NET type.</summary>
    Public Shared Function ForClrType(ByVal t As Type, ByVal scale As Integer) As TdsType
        Select Case t
            Case GetType(Boolean) : Return New TdsType With {.Code = BitN, .Length = 1}
            Case GetType(Byte), GetType(SByte) : Return New TdsType With {.Code = IntN, .Length = 1}
            Case GetType(Short) : Return New TdsType With {.Code = IntN, .Length = 2}
            Case GetType(Integer), GetType(UShort) : Return New TdsType With {.Code = IntN, .Length = 4}
            Case GetType(Long), GetType(UInteger), GetType(ULong) : Return New TdsType With {.Code = IntN, .Length = 8}
            Case GetType(Single), GetType(Double) : Return New TdsType With {.Code = FltN, .Length = 8}
            Case GetType(Decimal) : Return New TdsType With {.Code = DecimalN, .Length = 17, .Precision = 38, .Scale = CByte(scale)}
            Case GetType(DateTime) : Return New TdsType With {.Code = DateTimeN, .Length = 8}
            Case GetType(System.Guid) : Return New TdsType With {.Code = Guid, .Length = 16}
            Case GetType(Byte()) : Return New TdsType With {.Code = BigVarBinary, .Length = &HFFFF}
            ' Any other type, such as a TimeSpan from a MariaDB TIME column, is sent as
            ' nvarchar(max) text, where SQL Server would send a time column.
            Case Else : Return New TdsType With {.Code = NVarChar, .Length = &HFFFF, .Collation = DefaultCollation}
        End Select
    End Function

    Public Shared Function Read(ByVal r As TdsReader) As TdsType
        Dim t As New TdsType With {.Code = r.ReadByte()}
        Select Case t.Code
            Case IntN, BitN, FltN, DateTimeN, Guid
                t.Length = r.ReadByte()
            Case DecimalN, NumericN
                t.Length = r.ReadByte()
                t.Precision = r.ReadByte()
                t.Scale = r.ReadByte()
            Case DateN
            Case DateTime2N
                t.Scale = r.ReadByte()
            Case BigVarChar, BigChar, NVarChar, NChar
                t.Length = r.ReadUInt16()
                t.Collation = r.ReadBytes(5)
            Case BigVarBinary
                t.Length = r.ReadUInt16()
            Case Xml
                If r.ReadByte() <> 0 Then
                    r.ReadBVarChar() : r.ReadBVarChar() : r.ReadUsVarChar()
                End If
            ' Only the type codes above are read. Other TDS types, such as money, time or
            ' datetimeoffset, throw here, where SQL Server accepts them as parameters.
            Case Else
                Throw New NotSupportedException("TDS type 0x" & t.Code.ToString("X2") & " is not supported by the stand-in.")
        End Select
        Return t
    End Function

    Public Sub Write(ByVal w As BinaryWriter)
        w.Write(Code)
        Select Case Code
            Case IntN, BitN, FltN, DateTimeN, Guid
                w.Write(CByte(Length))
            Case DecimalN, NumericN
                w.Write(CByte(Length)) : w.Write(Precision) : w.Write(Scale)
            Case DateN
            Case DateTime2N
                w.Write(Scale)
            Case BigVarChar, BigChar, NVarChar, NChar
                w.Write(CUShort(Length)) : w.Write(If(Collation, DefaultCollation))
            Case BigVarBinary
                w.Write(CUShort(Length))
            Case Xml
                w.Write(CByte(0))
        End Select
    End Sub

    ''' <summary>Reads a value of this type; DBNull.Value for a null.</summary>
    Public Function ReadValue(ByVal r As TdsReader) As Object
        Dim bytes As Byte()
        If IsPlp Then
            bytes = r.ReadPlp()
            If bytes Is Nothing Then Return DBNull.Value
            Return Decode(bytes)
        End If
        Select Case Code
            Case BigVarChar, BigChar, NVarChar, NChar, BigVarBinary
                Dim n As Integer = r.ReadUInt16()
                If n = &HFFFF Then Return DBNull.Value
                Return Decode(r.ReadBytes(n))
        End Select
        Dim len As Integer = r.ReadByte()
        If len = 0 Then Return DBNull.Value
        bytes = r.ReadBytes(len)
        Select Case Code
            Case IntN
                Select Case len
                    Case 1 : Return bytes(0)
                    Case 2 : Return BitConverter.ToInt16(bytes, 0)
                    Case 4 : Return BitConverter.ToInt32(bytes, 0)
                    Case Else : Return BitConverter.ToInt64(bytes, 0)
                End Select
            Case BitN : Return bytes(0) <> 0
            Case FltN : Return If(len = 4, CDbl(BitConverter.ToSingle(bytes, 0)), BitConverter.ToDouble(bytes, 0))
            Case DecimalN, NumericN
                Dim magnitude As New BigInteger(bytes.Skip(1).Concat({CByte(0)}).ToArray())
                Dim value As Decimal = CDec(magnitude) / CDec(Math.Pow(10, Scale))
                Return If(bytes(0) = 1, value, -value)
            Case DateTimeN
                If len = 4 Then Return BaseDate.AddDays(BitConverter.ToUInt16(bytes, 0)).AddMinutes(BitConverter.ToUInt16(bytes, 2))
                Return BaseDate.AddDays(BitConverter.ToInt32(bytes, 0)).AddMilliseconds(Math.Round(BitConverter.ToInt32(bytes, 4) / 0.3))
            Case DateN
                Return DateTime.MinValue.AddDays(bytes(0) + bytes(1) * 256 + bytes(2) * 65536)
            Case DateTime2N
                Dim timeLen As Integer = len - 3
                Dim units As Long = 0
                For i As Integer = timeLen - 1 To 0 Step -1
                    units = units * 256 + bytes(i)
                Next
                Dim days As Integer = bytes(timeLen) + bytes(timeLen + 1) * 256 + bytes(timeLen + 2) * 65536
                Return DateTime.MinValue.AddDays(days).AddTicks(CLng(units * Math.Pow(10, 7 - Scale)))
            Case Guid : Return New System.Guid(bytes)
        End Select
        Return DBNull.Value
    End Function

    Private Function Decode(ByVal bytes As Byte()) As Object
        Select Case Code
            ' varchar and char text is always decoded (and encoded) as code page 1252, whatever
            ' collation came with the type. SQL Server uses the collation's own code page.
            Case BigVarChar, BigChar : Return Ansi.GetString(bytes)
            ' A leading U+FEFF is stripped from nvarchar and nchar text as well as from xml, so a
            ' string that starts with one does not come back as sent.
            Case NVarChar, NChar, Xml : Return Encoding.Unicode.GetString(bytes).TrimStart(ChrW(&HFEFF))
            Case Else : Return bytes
        End Select
    End Function

    ''' <summary>Writes a value of this type; Nothing or DBNull writes a null.</summary>
    Public Sub WriteValue(ByVal w As BinaryWriter, ByVal value As Object)
        Dim isNull As Boolean = value Is Nothing OrElse TypeOf value Is DBNull
        If IsPlp Then
            If isNull Then
                w.Write(ULong.MaxValue)
                Return
            End If
            Dim data As Byte() = Encode(value)
            w.Write(CULng(data.Length))
            If data.Length > 0 Then
                w.Write(CUInt(data.Length)) : w.Write(data)
            End If
            w.Write(0UI)
            Return
        End If
        Select Case Code
            Case BigVarChar, BigChar, NVarChar, NChar, BigVarBinary
                If isNull Then
                    w.Write(UShort.MaxValue)
                Else
                    Dim data As Byte() = Encode(value)
                    w.Write(CUShort(data.Length)) : w.Write(data)
                End If
                Return
        End Select
        If isNull Then
            w.Write(CByte(0))
            Return
        End If
        Select Case Code
            Case IntN
                w.Write(CByte(Length))
                Select Case Length
                    ' A value outside 0 to 255 keeps only its low byte. For example, -1 from a
                    ' signed MariaDB column arrives as 255, where SQL Server's tinyint would give
                    ' an overflow error.
                    Case 1 : w.Write(CByte(Convert.ToInt64(value) And &HFF))
                    Case 2 : w.Write(Convert.ToInt16(value))
                    Case 4 : w.Write(Convert.ToInt32(value))
                    Case Else : w.Write(Convert.ToInt64(value))
                End Select
            Case BitN
                w.Write(CByte(1)) : w.Write(If(Convert.ToBoolean(value), CByte(1), CByte(0)))
            Case FltN
                If Length = 4 Then
                    w.Write(CByte(4)) : w.Write(Convert.ToSingle(value))
                Else
                    w.Write(CByte(8)) : w.Write(Convert.ToDouble(value))
                End If
            Case DecimalN, NumericN
                Dim d As Decimal = Convert.ToDecimal(value)
                Dim magnitude As BigInteger = New BigInteger(Math.Abs(Decimal.Round(d * CDec(Math.Pow(10, Scale)))))
                Dim raw As Byte() = magnitude.ToByteArray()
                Dim data(Length - 2) As Byte
                Array.Copy(raw, data, Math.Min(raw.Length, data.Length))
                w.Write(CByte(Length)) : w.Write(If(d < 0, CByte(0), CByte(1))) : w.Write(data)
            Case DateTimeN
                Dim dt As DateTime = Convert.ToDateTime(value)
                w.Write(CByte(8))
                w.Write(CInt((dt.Date - BaseDate).TotalDays))
                w.Write(CInt(Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3)))
            Case DateN
                Dim days As Integer = CInt((Convert.ToDateTime(value).Date - DateTime.MinValue).TotalDays)
                w.Write(CByte(3)) : w.Write(CByte(days And &HFF)) : w.Write(CByte((days >> 8) And &HFF)) : w.Write(CByte(days >> 16))
            Case DateTime2N
                Dim dt As DateTime = Convert.ToDateTime(value)
                Dim timeLen As Integer = If(Scale <= 2, 3, If(Scale <= 4, 4, 5))
                Dim units As Long = CLng(dt.TimeOfDay.Ticks / Math.Pow(10, 7 - Scale))
                Dim days As Integer = CInt((dt.Date - DateTime.MinValue).TotalDays)
                w.Write(CByte(timeLen + 3))
                For i As Integer = 0 To timeLen - 1
                    w.Write(CByte((units >> (8 * i)) And &HFF))
                Next
                w.Write(CByte(days And &HFF)) : w.Write(CByte((days >> 8) And &HFF)) : w.Write(CByte(days >> 16))
            Case Guid
                w.Write(CByte(16)) : w.Write(If(TypeOf value Is System.Guid, DirectCast(value, System.Guid), New System.Guid(value.ToString())).ToByteArray())
        End Select
    End Sub

    Private Function Encode(ByVal value As Object) As Byte()
        If TypeOf value Is Byte() Then Return DirectCast(value, Byte())
        Dim text As String = If(TypeOf value Is DateTime, DirectCast(value, DateTime).ToString("yyyy-MM-dd HH:mm:ss.fff"), Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
        If Code = BigVarChar OrElse Code = BigChar Then Return Ansi.GetBytes(text)
        If Code = BigVarBinary Then Return Encoding.UTF8.GetBytes(text)
        Return Encoding.Unicode.GetBytes(text)
    End Function

End Class

''' <summary>Reads the little-endian fields of one TDS message.</summary>
Public Class TdsReader
    Private ReadOnly data As Byte()
    Public Position As Integer

    Public Sub New(ByVal data As Byte())
        Me.data = data
    End Sub

    Public ReadOnly Property Length As Integer
        Get
            Return data.Length
        End Get
    End Property

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Position >= data.Length
        End Get
    End Property

    Public Function ReadByte() As Byte
        Position += 1
        Return data(Position - 1)
    End Function

    Public Function ReadBytes(ByVal n As Integer) As Byte()
        Dim result(n - 1) As Byte
        Array.Copy(data, Position, result, 0, n)
        Position += n
        Return result
    End Function

    Public Function ReadUInt16() As Integer
        Position += 2
        Return BitConverter.ToUInt16(data, Position - 2)
    End Function

    Public Function ReadUInt32() As UInteger
        Position += 4
        Return BitConverter.ToUInt32(data, Position - 4)
    End Function

    Public Function ReadChars(ByVal n As Integer) As String
        Return Encoding.Unicode.GetString(ReadBytes(n * 2))
    End Function

    Public Function ReadBVarChar() As String
        Return ReadChars(ReadByte())
    End Function

    Public Function ReadUsVarChar() As String
        Return ReadChars(ReadUInt16())
    End Function

    ''' <summary>A partially length-prefixed value: Nothing for a null.</summary>
    Public Function ReadPlp() As Byte()
        Position += 8
        If BitConverter.ToUInt64(data, Position - 8) = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim chunk As Integer = CInt(ReadUInt32())
            If chunk = 0 Then Exit Do
            ms.Write(data, Position, chunk)
            Position += chunk
        Loop
        Return ms.ToArray()
    End Function

    ''' <summary>Skips the ALL_HEADERS block that batches, RPCs and transaction requests start with.</summary>
    Public Sub SkipAllHeaders()
        ' The first four bytes give the block's total length, and the whole block is skipped. The
        ' transaction descriptor inside is never read, where SQL Server uses it to run the request
        ' in the session's open transaction.
        Dim total As Integer = BitConverter.ToInt32(data, Position)
        Position += total
    End Sub
End Class
