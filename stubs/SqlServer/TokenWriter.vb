' Part of the stand-in for Microsoft SQL Server (see Program.vb): writes the TDS response tokens.
Public Class TokenWriter
    Private ReadOnly buffer As New MemoryStream()
    Private ReadOnly w As New BinaryWriter(buffer, Encoding.Unicode)

    Public Function ToArray() As Byte()
        w.Flush()
        Return buffer.ToArray()
    End Function

    Private Sub BVarChar(ByVal s As String)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub EnvChange(ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String)
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + 2 * (newValue.Length + oldValue.Length)))
        w.Write(type) : BVarChar(newValue) : BVarChar(oldValue)
    End Sub

    Public Sub EnvChangeBytes(ByVal type As Byte, ByVal newValue As Byte(), ByVal oldValue As Byte())
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + newValue.Length + oldValue.Length))
        w.Write(type)
        w.Write(CByte(newValue.Length)) : w.Write(newValue)
        w.Write(CByte(oldValue.Length)) : w.Write(oldValue)
    End Sub

    ''' <summary>LOGINACK for TDS 7.4, as SQL Server 2012 (11.0.2100) answers.</summary>
    Public Sub LoginAck()
        Const name As String = "Microsoft SQL Server"
        w.Write(CByte(&HAD)) : w.Write(CUShort(10 + 2 * name.Length))
        ' Always reports TDS 7.4 whatever version the client asked for, whereas SQL Server answers
        ' with the lower of the client's version and its own.
        w.Write(CByte(1)) : w.Write(New Byte() {&H74, 0, 0, 4})
        BVarChar(name)
        w.Write(New Byte() {11, 0, &H8, &H34})
    End Sub

    Public Sub Done(ByVal token As Byte, ByVal status As Integer, ByVal count As Long)
        w.Write(token) : w.Write(CUShort(status)) : w.Write(CUShort(0)) : w.Write(count)
    End Sub

    Public Sub ErrorToken(ByVal number As Integer, ByVal message As String)
        Const server As String = "MinoLixSqlStandIn"
        w.Write(CByte(&HAA)) : w.Write(CUShort(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * server.Length + 1 + 4))
        ' Severity is always 16 and state always 1, whatever the error.
        w.Write(number) : w.Write(CByte(1)) : w.Write(CByte(16))
        w.Write(CUShort(message.Length)) : w.Write(Encoding.Unicode.GetBytes(message))
        BVarChar(server) : BVarChar("") : w.Write(1)
    End Sub

    Public Sub ColumnMetadata(ByVal names As List(Of String), ByVal types As List(Of TdsType))
        w.Write(CByte(&H81)) : w.Write(CUShort(names.Count))
        For i As Integer = 0 To names.Count - 1
            w.Write(0UI) : w.Write(CUShort(1))
            types(i).Write(w)
            BVarChar(names(i))
        Next
    End Sub

    Public Sub Row(ByVal types As List(Of TdsType), ByVal values As List(Of Object))
        w.Write(CByte(&HD1))
        For i As Integer = 0 To types.Count - 1
            types(i).WriteValue(w, values(i))
        Next
    End Sub

    Public Sub ReturnValue(ByVal ordinal As Integer, ByVal name As String, ByVal type As TdsType, ByVal value As Object)
        w.Write(CByte(&HAC)) : w.Write(CUShort(ordinal)) : BVarChar(name)
        w.Write(CByte(1)) : w.Write(0UI) : w.Write(CUShort(1))
        type.Write(w)
        type.WriteValue(w, value)
    End Sub

    Public Sub ReturnStatus(ByVal value As Integer)
        w.Write(CByte(&H79)) : w.Write(value)
    End Sub
End Class
