' Stand-in for Microsoft SQL Server: reads RPC parameters (TYPE_INFO and value) from a TDS request into .NET values
Imports System.IO
Imports System.Numerics
Imports System.Text

Public Class TdsReader
    Private m As Byte()
    Public Pos As Integer

    Public Sub New(message As Byte(), start As Integer)
        m = message : Pos = start
    End Sub

    Public Function U8() As Integer
        Pos += 1
        Return m(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2
        Return BitConverter.ToUInt16(m, Pos - 2)
    End Function
    Public Function I32() As Integer
        Pos += 4
        Return BitConverter.ToInt32(m, Pos - 4)
    End Function
    Public Function Take(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Buffer.BlockCopy(m, Pos, b, 0, n)
        Pos += n
        Return b
    End Function
    Public Function Str(chars As Integer) As String
        Return Encoding.Unicode.GetString(Take(chars * 2))
    End Function

    ' Partly length-prefixed (PLP) value; Nothing for NULL.
    Private Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(m, Pos) : Pos += 8
        If total = UInt64.MaxValue Then Return Nothing
        Dim buf As New MemoryStream
        Do
            Dim n = I32()
            If n = 0 Then Return buf.ToArray()
            buf.Write(Take(n), 0, n)
        Loop
    End Function

    ' One RPC parameter: name, status, TYPE_INFO, value.
    Public Function Param() As TSqlParameter
        Dim p As New TSqlParameter With {.Name = Str(U8())}
        U8() ' status flags
        Dim type = U8()
        Dim scale = 0
        Dim data As Byte() = Nothing
        Select Case type
            Case &H30, &H32 : data = Take(1)                       ' TINYINT, BIT
            Case &H34 : data = Take(2)                             ' SMALLINT
            Case &H38, &H3B, &H3A, &H7A : data = Take(4)           ' INT, REAL, SMALLDATETIME, SMALLMONEY
            Case &H7F, &H3E, &H3D, &H3C : data = Take(8)           ' BIGINT, FLOAT, DATETIME, MONEY
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24                ' INTN, BITN, FLTN, MONEYN, DATETIMN, GUID
                U8()
                Dim n = U8()
                If n > 0 Then data = Take(n)
            Case &H6A, &H6C                                        ' DECIMALN, NUMERICN
                U8() : U8() : scale = U8()
                Dim n = U8()
                If n > 0 Then data = Take(n)
            Case &H28, &H29, &H2A, &H2B                            ' DATE, TIME, DATETIME2, DATETIMEOFFSET
                If type <> &H28 Then scale = U8()
                Dim n = U8()
                If n > 0 Then data = Take(n)
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD                ' (N)VARCHAR, (N)CHAR, VARBINARY, BINARY
                Dim max = U16()
                If type <> &HA5 AndAlso type <> &HAD Then Take(5)
                If max = &HFFFF Then
                    data = Plp()
                Else
                    Dim n = U16()
                    If n <> &HFFFF Then data = Take(n)
                End If
            Case &H63, &H23, &H22                                  ' NTEXT, TEXT, IMAGE
                I32()
                If type <> &H22 Then Take(5)
                Dim n = I32()
                If n >= 0 Then data = Take(n)
            Case Else
                Throw New NotSupportedException("TDS parameter type 0x" & type.ToString("X2"))
        End Select
        p.Value = If(data Is Nothing, DBNull.Value, Decode(type, data, scale))
        Return p
    End Function

    Private Shared Function Decode(type As Integer, d As Byte(), scale As Integer) As Object
        Select Case type
            Case &H30, &H34, &H38, &H7F, &H26
                Select Case d.Length
                    Case 1 : Return d(0)
                    Case 2 : Return BitConverter.ToInt16(d, 0)
                    Case 4 : Return BitConverter.ToInt32(d, 0)
                    Case Else : Return BitConverter.ToInt64(d, 0)
                End Select
            Case &H32, &H68 : Return d(0) <> 0
            Case &H3B, &H3E, &H6D
                If d.Length = 4 Then Return BitConverter.ToSingle(d, 0)
                Return BitConverter.ToDouble(d, 0)
            Case &H3C, &H7A, &H6E
                If d.Length = 4 Then Return BitConverter.ToInt32(d, 0) / 10000D
                Return ((CLng(BitConverter.ToInt32(d, 0)) << 32) Or BitConverter.ToUInt32(d, 4)) / 10000D
            Case &H3D, &H3A, &H6F
                If d.Length = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(d, 0)).AddMinutes(BitConverter.ToUInt16(d, 2))
                Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, 4) / 0.3))
            Case &H24 : Return New Guid(d).ToString()
            Case &H6A, &H6C
                Dim raw(d.Length - 1) As Byte
                Array.Copy(d, 1, raw, 0, d.Length - 1)
                Dim mant As New BigInteger(raw)
                If scale > 28 Then mant /= BigInteger.Pow(10, scale - 28) : scale = 28
                Dim bits = Decimal.GetBits(CType(mant, Decimal))
                Return New Decimal(bits(0), bits(1), bits(2), d(0) = 0, CByte(scale))
            Case &H28, &H29, &H2A, &H2B
                Dim tlen = If(type = &H28, 0, If(scale <= 2, 3, If(scale <= 4, 4, 5)))
                Dim ticks As Long = 0
                For i = tlen - 1 To 0 Step -1
                    ticks = ticks * 256 + d(i)
                Next
                ticks *= CLng(Math.Pow(10, 7 - scale))
                If type = &H29 Then Return TimeSpan.FromTicks(ticks)
                Dim days = d(tlen) Or (CInt(d(tlen + 1)) << 8) Or (CInt(d(tlen + 2)) << 16)
                Dim dt = New DateTime(1, 1, 1).AddDays(days).AddTicks(ticks)
                If type = &H2B Then dt = dt.AddMinutes(BitConverter.ToInt16(d, tlen + 3))
                Return dt
            Case &HE7, &HEF, &H63 : Return Encoding.Unicode.GetString(d)
            Case &HA7, &HAF, &H23 : Return Encoding.Latin1.GetString(d)
            Case Else : Return d
        End Select
    End Function
End Class
