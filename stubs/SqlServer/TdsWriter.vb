' Stand-in for Microsoft SQL Server: builds TDS response tokens (DONE, ERROR, ENVCHANGE, LOGINACK, COLMETADATA, ROW)
Imports System.IO
Imports System.Numerics
Imports System.Text

Public Class TdsWriter
    Public Const DONE_MORE = 1, DONE_ERROR = 2, DONE_COUNT = &H10, DONE_ATTN = &H20
    ' SQL_Latin1_General_CP1_CI_AS
    Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ms As New MemoryStream

    Public Function ToArray() As Byte()
        Return ms.ToArray()
    End Function

    Public Sub Byte1(b As Integer)
        ms.WriteByte(CByte(b And 255))
    End Sub
    Public Sub Bytes(b As Byte())
        ms.Write(b, 0, b.Length)
    End Sub
    Public Sub UInt16(v As Integer)
        Bytes(BitConverter.GetBytes(CUShort(v And &HFFFF)))
    End Sub
    Public Sub Int32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub Int64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub BVarChar(s As String)
        Byte1(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    ' A token with a 2-byte length in front of its body.
    Private Sub Token(type As Byte, body As TdsWriter)
        Dim b = body.ToArray()
        Byte1(type) : UInt16(b.Length) : Bytes(b)
    End Sub

    Public Sub Done(token As Byte, status As Integer, curCmd As Integer, count As Long)
        Byte1(token) : UInt16(status) : UInt16(curCmd) : Int64(count)
    End Sub

    Public Sub ErrorToken(number As Integer, cls As Integer, message As String)
        If message.Length > 4000 Then message = message.Substring(0, 4000)
        Dim b As New TdsWriter
        b.Int32(number) : b.Byte1(1) : b.Byte1(cls)
        b.UInt16(message.Length) : b.Bytes(Encoding.Unicode.GetBytes(message))
        b.BVarChar(Environment.MachineName) : b.BVarChar("") : b.Int32(1)
        Token(&HAA, b)
    End Sub

    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        Dim b As New TdsWriter
        b.Byte1(type) : b.BVarChar(newValue) : b.BVarChar(oldValue)
        Token(&HE3, b)
    End Sub

    Public Sub EnvChangeCollation()
        Dim b As New TdsWriter
        b.Byte1(7) : b.Byte1(5) : b.Bytes(Collation) : b.Byte1(0)
        Token(&HE3, b)
    End Sub

    Public Sub LoginAck()
        Dim b As New TdsWriter
        b.Byte1(1) : b.Bytes({&H74, 0, 0, 4}) : b.BVarChar("Microsoft SQL Server") : b.Bytes({16, 0, 3, 232})
        Token(&HAD, b)
    End Sub

    ' Column kinds sent for DataTable column types.
    Private Enum Kind
        Str
        StrMax
        I1
        I2
        I4
        I8
        Dec
        F8
        F4
        Bit
        Dt
        Bin
        BinMax
    End Enum

    ' COLMETADATA and one ROW per DataRow; all columns nullable.
    Public Sub Table(dt As DataTable)
        Dim n = dt.Columns.Count
        Dim kinds(n - 1) As Kind, scales(n - 1) As Integer
        For i = 0 To n - 1
            kinds(i) = KindOf(dt, i, scales(i))
        Next
        Byte1(&H81) : UInt16(n)
        For i = 0 To n - 1
            Int32(0) : UInt16(&H9)
            Select Case kinds(i)
                Case Kind.Str : Byte1(&HE7) : UInt16(8000) : Bytes(Collation)
                Case Kind.StrMax : Byte1(&HE7) : UInt16(&HFFFF) : Bytes(Collation)
                Case Kind.I1 : Byte1(&H26) : Byte1(1)
                Case Kind.I2 : Byte1(&H26) : Byte1(2)
                Case Kind.I4 : Byte1(&H26) : Byte1(4)
                Case Kind.I8 : Byte1(&H26) : Byte1(8)
                Case Kind.Dec : Byte1(&H6A) : Byte1(17) : Byte1(38) : Byte1(scales(i))
                Case Kind.F8 : Byte1(&H6D) : Byte1(8)
                Case Kind.F4 : Byte1(&H6D) : Byte1(4)
                Case Kind.Bit : Byte1(&H68) : Byte1(1)
                Case Kind.Dt : Byte1(&H6F) : Byte1(8)
                Case Kind.Bin : Byte1(&HA5) : UInt16(8000)
                Case Kind.BinMax : Byte1(&HA5) : UInt16(&HFFFF)
            End Select
            BVarChar(dt.Columns(i).ColumnName)
        Next
        For Each row As DataRow In dt.Rows
            Byte1(&HD1)
            For i = 0 To n - 1
                Value(kinds(i), scales(i), row(i))
            Next
        Next
    End Sub

    Private Shared Function KindOf(dt As DataTable, i As Integer, ByRef scale As Integer) As Kind
        Dim t = dt.Columns(i).DataType
        Select Case t
            Case GetType(Byte) : Return Kind.I1
            Case GetType(Int16), GetType(SByte) : Return Kind.I2
            Case GetType(Int32), GetType(UInt16) : Return Kind.I4
            Case GetType(Int64), GetType(UInt32) : Return Kind.I8
            Case GetType(Double) : Return Kind.F8
            Case GetType(Single) : Return Kind.F4
            Case GetType(Boolean) : Return Kind.Bit
            Case GetType(DateTime) : Return Kind.Dt
            Case GetType(Decimal)
                Dim p = dt.Columns(i).ExtendedProperties("Scale")
                If p IsNot Nothing Then
                    scale = CInt(p)
                Else
                    For Each r As DataRow In dt.Rows
                        If Not IsDBNull(r(i)) Then scale = Math.Max(scale, (Decimal.GetBits(CDec(r(i)))(3) >> 16) And 255)
                    Next
                End If
                Return Kind.Dec
            Case GetType(Byte())
                For Each r As DataRow In dt.Rows
                    If Not IsDBNull(r(i)) AndAlso CType(r(i), Byte()).Length > 8000 Then Return Kind.BinMax
                Next
                Return Kind.Bin
        End Select
        For Each r As DataRow In dt.Rows
            If Not IsDBNull(r(i)) AndAlso Convert.ToString(r(i)).Length > 4000 Then Return Kind.StrMax
        Next
        Return Kind.Str
    End Function

    Private Sub Value(k As Kind, scale As Integer, v As Object)
        Dim isNull = v Is Nothing OrElse IsDBNull(v)
        Select Case k
            Case Kind.Str
                If isNull Then UInt16(&HFFFF) : Return
                Dim b = Encoding.Unicode.GetBytes(Convert.ToString(v))
                UInt16(b.Length) : Bytes(b)
            Case Kind.Bin
                If isNull Then UInt16(&HFFFF) : Return
                Dim b = CType(v, Byte())
                UInt16(b.Length) : Bytes(b)
            Case Kind.StrMax, Kind.BinMax
                If isNull Then Int64(-1) : Return
                Dim b = If(k = Kind.StrMax, Encoding.Unicode.GetBytes(Convert.ToString(v)), CType(v, Byte()))
                Int64(b.Length)
                If b.Length > 0 Then Int32(b.Length) : Bytes(b)
                Int32(0)
            Case Else
                If isNull Then Byte1(0) : Return
                Select Case k
                    Case Kind.I1 : Byte1(1) : Byte1(Convert.ToByte(v))
                    Case Kind.I2 : Byte1(2) : Bytes(BitConverter.GetBytes(Convert.ToInt16(v)))
                    Case Kind.I4 : Byte1(4) : Int32(Convert.ToInt32(v))
                    Case Kind.I8 : Byte1(8) : Int64(Convert.ToInt64(v))
                    Case Kind.F8 : Byte1(8) : Bytes(BitConverter.GetBytes(Convert.ToDouble(v)))
                    Case Kind.F4 : Byte1(4) : Bytes(BitConverter.GetBytes(Convert.ToSingle(v)))
                    Case Kind.Bit : Byte1(1) : Byte1(If(Convert.ToBoolean(v), 1, 0))
                    Case Kind.Dt
                        Dim d = Convert.ToDateTime(v)
                        Dim days = (d.Date - New DateTime(1900, 1, 1)).Days
                        Dim t = CLng(Math.Round(d.TimeOfDay.Ticks * 300.0 / 10000000))
                        If t >= 25920000 Then days += 1 : t = 0
                        Byte1(8) : Int32(days) : Int32(CInt(t))
                    Case Kind.Dec
                        Dim bits = Decimal.GetBits(Convert.ToDecimal(v))
                        Dim mant = (New BigInteger(bits(2) And &HFFFFFFFFL) << 64) Or (New BigInteger(bits(1) And &HFFFFFFFFL) << 32) Or New BigInteger(bits(0) And &HFFFFFFFFL)
                        Dim s = (bits(3) >> 16) And 255
                        If s < scale Then mant *= BigInteger.Pow(10, scale - s)
                        If s > scale Then mant = (mant + 5 * BigInteger.Pow(10, s - scale - 1)) / BigInteger.Pow(10, s - scale)
                        Dim mb(15) As Byte
                        Dim raw = mant.ToByteArray()
                        Array.Copy(raw, mb, Math.Min(16, raw.Length))
                        Byte1(17) : Byte1(If(bits(3) < 0, 0, 1)) : Bytes(mb)
                End Select
        End Select
    End Sub
End Class
