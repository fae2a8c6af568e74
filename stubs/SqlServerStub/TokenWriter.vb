' Part of the SQL Server stand-in: writes the tokens of the server's answers in TDS 7.2's encoding.
Public Class TokenWriter
    Inherits BinaryWriter

    Private Enum Kind
        Int
        BigInt
        Float
        Binary
        Text
    End Enum

    Public Sub New()
        MyBase.New(New MemoryStream, Encoding.Unicode)
    End Sub

    Public Function ToArray() As Byte()
        Flush()
        Return CType(BaseStream, MemoryStream).ToArray()
    End Function

    Private Sub VarChar(text As String)
        Write(CByte(text.Length))
        Write(Encoding.Unicode.GetBytes(text))
    End Sub

    Public Sub Done(token As Byte, status As Short, command As Short, count As Long)
        Write(token)
        Write(status)
        Write(command)
        Write(count)
    End Sub

    Public Sub EnvChange(type As Byte, value As String, old As String)
        Write(CByte(&HE3))
        Write(CShort(3 + 2 * (value.Length + old.Length)))
        Write(type)
        VarChar(value)
        VarChar(old)
    End Sub

    Public Sub ServerError(e As ServerError)
        Write(CByte(&HAA))
        Write(CShort(14 + 2 * e.Message.Length))
        Write(e.Number)
        Write(CByte(1))
        Write(e.Severity)
        Write(CShort(e.Message.Length))
        Write(Encoding.Unicode.GetBytes(e.Message))
        VarChar("")
        VarChar("")
        ' The line number is always 1 here, and the server and procedure names are empty.
        Write(1)
    End Sub

    ' COLMETADATA, then a ROW for each row, each column typed from its values.
    Public Sub Results(result As ResultSet)
        ' Columns are typed from the values they hold, not from their declared types, so an empty
        ' column is sent as nvarchar(max). SQL Server reports the declared type.
        Dim kinds = Enumerable.Range(0, result.Columns.Length).Select(Function(i) KindOf(result.Rows.Select(Function(r) r(i)).Where(Function(v) v IsNot DBNull.Value))).ToArray()
        Write(CByte(&H81))
        Write(CShort(kinds.Length))
        For i = 0 To kinds.Length - 1
            Write(0)
            Write(CShort(1))
            Select Case kinds(i)
                Case Kind.Int, Kind.BigInt
                    Write(New Byte() {&H26, If(kinds(i) = Kind.Int, 4, 8)})
                Case Kind.Float
                    Write(New Byte() {&H6D, 8})
                Case Kind.Binary
                    Write(New Byte() {&HA5, &HFF, &HFF})
                Case Kind.Text
                    Write(New Byte() {&HE7, &HFF, &HFF})
                    Write(TdsSession.Collation)
            End Select
            VarChar(result.Columns(i))
        Next
        For Each row In result.Rows
            Write(CByte(&HD1))
            For i = 0 To kinds.Length - 1
                Dim value As Object = row(i)
                If value Is DBNull.Value AndAlso kinds(i) < Kind.Binary Then
                    Write(CByte(0))
                ElseIf value Is DBNull.Value Then
                    Write(UInt64.MaxValue)
                ElseIf kinds(i) = Kind.Int Then
                    Write(CByte(4))
                    Write(CInt(value))
                ElseIf kinds(i) = Kind.BigInt Then
                    Write(CByte(8))
                    Write(CLng(value))
                ElseIf kinds(i) = Kind.Float Then
                    Write(CByte(8))
                    Write(CDbl(value))
                Else
                    Dim bytes As Byte() = If(TryCast(value, Byte()), Encoding.Unicode.GetBytes(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)))
                    Write(CLng(bytes.Length))
                    If bytes.Length > 0 Then
                        Write(bytes.Length)
                        Write(bytes)
                    End If
                    Write(0)
                End If
            Next
        Next
    End Sub

    Private Shared Function KindOf(values As IEnumerable(Of Object)) As Kind
        If Not values.Any() Then Return Kind.Text
        If values.All(Function(v) TypeOf v Is Long) Then
            Return If(values.All(Function(v) CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue), Kind.Int, Kind.BigInt)
        End If
        If values.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) Then Return Kind.Float
        If values.All(Function(v) TypeOf v Is Byte()) Then Return Kind.Binary
        Return Kind.Text
    End Function
End Class
