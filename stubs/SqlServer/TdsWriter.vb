' Stand-in for SQL Server (not the real thing) for this project's tests and runs.
' Builds the TDS token stream of one reply: ENVCHANGE, LOGINACK, COLMETADATA, ROW, ERROR, DONE.

Public Class TdsWriter

    Public Const DoneMore As Integer = &H1
    Public Const DoneError As Integer = &H2
    Public Const DoneCount As Integer = &H10
    Public Const DoneAttn As Integer = &H20

    ' SQL_Latin1_General_CP1_CI_AS
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private ReadOnly ms As New MemoryStream()

    Public Function ToArray() As Byte()
        Return ms.ToArray()
    End Function

    Public Sub U8(v As Integer)
        ms.WriteByte(CByte(v And &HFF))
    End Sub

    Public Sub U16(v As Integer)
        Bytes(BitConverter.GetBytes(CUShort(v And &HFFFF)))
    End Sub

    Public Sub I32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub I64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub Bytes(b As Byte())
        ms.Write(b, 0, b.Length)
    End Sub

    Public Sub BVarChar(s As String)
        U8(s.Length)
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        U8(&HE3)
        U16(3 + (newValue.Length + oldValue.Length) * 2)
        U8(type)
        BVarChar(newValue)
        BVarChar(oldValue)
    End Sub

    Public Sub Done(status As Integer, curCmd As Integer, count As Long)
        U8(&HFD)
        U16(status)
        U16(curCmd)
        I64(count)
    End Sub

    ' Class 16: the client raises a SqlException carrying the text and keeps the connection.
    Public Sub ErrorToken(number As Integer, message As String)
        If message.Length > 4000 Then message = message.Substring(0, 4000)
        Dim server As String = "SqlServer stand-in"
        U8(&HAA)
        U16(4 + 1 + 1 + 2 + message.Length * 2 + 1 + server.Length * 2 + 1 + 4)
        I32(number)
        U8(1)
        U8(16)
        U16(message.Length)
        Bytes(Encoding.Unicode.GetBytes(message))
        BVarChar(server)
        BVarChar("")
        I32(1)
    End Sub

    ' ---- result sets ----

    ' A column's wire type: "int" (INTN 8), "float" (FLTN 8), "bit" (BITN), "date" (DATETIMN), "str" (NVARCHAR).
    ' Taken from the values when there are any (ints mixed with floats give float, other mixes give text),
    ' else from the declared type.
    Private Shared Function KindOfValue(v As Object) As String
        If TypeOf v Is Boolean Then Return "bit"
        If TypeOf v Is Long OrElse TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return "int"
        ' SQL Server sends decimal, numeric and money columns with their own types. Here Decimal
        ' values go out as 8-byte float, so the client reads a Double rather than a Decimal.
        If TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then Return "float"
        If TypeOf v Is DateTime Then Return "date"
        Return "str"
    End Function

    Private Shared Function KindOfDeclared(decl As String) As String
        decl = If(decl, "").ToLowerInvariant()
        If decl.Contains("date") OrElse decl.Contains("time") Then Return "date"
        If decl.Contains("char") OrElse decl.Contains("text") OrElse decl = "" Then Return "str"
        If decl.Contains("bit") Then Return "bit"
        If decl.Contains("int") Then Return "int"
        If Regex.IsMatch(decl, "float|real|doub|num|dec|money") Then Return "float"
        Return "str"
    End Function

    Public Sub ResultSet(names As String(), declared As String(), rows As List(Of Object()))
        Dim n As Integer = names.Length
        Dim kinds(n - 1) As String
        Dim plp(n - 1) As Boolean
        For k As Integer = 0 To n - 1
            Dim kind As String = Nothing
            Dim longest As Integer = 0
            For Each row As Object() In rows
                If row(k) Is DBNull.Value Then Continue For
                Dim vk As String = KindOfValue(row(k))
                If kind Is Nothing OrElse kind = vk Then
                    kind = vk
                ElseIf (kind = "int" OrElse kind = "float") AndAlso (vk = "int" OrElse vk = "float") Then
                    kind = "float"
                Else
                    kind = "str"
                End If
            Next
            If kind Is Nothing Then kind = KindOfDeclared(declared(k))
            If kind = "str" Then
                For Each row As Object() In rows
                    If row(k) IsNot DBNull.Value Then longest = Math.Max(longest, AsText(row(k)).Length)
                Next
            End If
            kinds(k) = kind
            plp(k) = longest > 4000
        Next

        U8(&H81)
        U16(n)
        For k As Integer = 0 To n - 1
            I32(0)   ' user type
            U16(1)   ' flags: nullable
            Select Case kinds(k)
                ' SQL Server sends int, smallint and tinyint with their own widths. Here every
                ' integer column is 8-byte bigint, so the client gets Int64 values and GetInt32 on
                ' such a column throws InvalidCastException.
                Case "int" : U8(&H26) : U8(8)
                Case "float" : U8(&H6D) : U8(8)
                Case "bit" : U8(&H68) : U8(1)
                ' Every date or time column goes out as 8-byte DATETIME, counted in 1/300-second
                ' ticks from 1900. A value that SQL Server would send as date, time or datetime2
                ' therefore arrives as a DateTime rounded to 1/300 second.
                Case "date" : U8(&H6F) : U8(8)
                Case Else
                    U8(&HE7)
                    U16(If(plp(k), &HFFFF, 8000))
                    Bytes(Collation)
            End Select
            Dim name As String = If(names(k), "")
            BVarChar(If(name.Length > 128, name.Substring(0, 128), name))
        Next

        For Each row As Object() In rows
            U8(&HD1)
            For k As Integer = 0 To n - 1
                WriteValue(kinds(k), plp(k), row(k))
            Next
        Next
    End Sub

    Private Sub WriteValue(kind As String, plp As Boolean, v As Object)
        Dim isNull As Boolean = v Is DBNull.Value
        Select Case kind
            Case "int"
                If isNull Then U8(0) Else U8(8) : I64(If(TypeOf v Is Boolean, If(CBool(v), 1L, 0L), CLng(v)))
            Case "float"
                If isNull Then U8(0) Else U8(8) : Bytes(BitConverter.GetBytes(AsDouble(v)))
            Case "bit"
                If isNull Then U8(0) Else U8(1) : U8(If(CBool(v), 1, 0))
            Case "date"
                If isNull Then
                    U8(0)
                Else
                    Dim d As DateTime = CDate(v)
                    Dim days As Integer = CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)
                    Dim ticks As Long = CLng(Math.Round(d.TimeOfDay.Ticks / 10000.0 * 0.3))
                    If ticks >= 300L * 86400 Then days += 1 : ticks = 0
                    U8(8) : I32(days) : I32(CInt(ticks))
                End If
            Case Else
                Dim b As Byte() = If(isNull, Nothing, Encoding.Unicode.GetBytes(AsText(v)))
                If Not plp Then
                    If isNull Then U16(&HFFFF) Else U16(b.Length) : Bytes(b)
                ElseIf isNull Then
                    I64(-1)
                Else
                    I64(b.Length)
                    If b.Length > 0 Then I32(b.Length) : Bytes(b)
                    I32(0)
                End If
        End Select
    End Sub

    Private Shared Function AsDouble(v As Object) As Double
        If TypeOf v Is Single Then Return Double.Parse(CSng(v).ToString("R", Globalization.CultureInfo.InvariantCulture), Globalization.CultureInfo.InvariantCulture)
        Return Convert.ToDouble(v, Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function AsText(v As Object) As String
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture)
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", Globalization.CultureInfo.InvariantCulture)
        If TypeOf v Is Byte() Then Return BitConverter.ToString(CType(v, Byte())).Replace("-", "")
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
