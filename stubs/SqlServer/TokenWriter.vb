' Part of the SQL Server stand-in: the TDS tokens it answers with.
Imports System.Globalization
Imports System.IO
Imports System.Text

Public Enum ColumnKind
    Text
    Guid
    DateTime
    Int
    BigInt
    Float
    Bit
    Binary
End Enum

''' <summary>A result column as SqlClient is told of it. Size is in characters or bytes, -1 for max.</summary>
Public Class ColumnInfo
    Public Name As String
    Public Table As String
    Public Kind As ColumnKind = ColumnKind.Text
    Public Size As Integer = 4000
    Public Nullable As Boolean = True
    Public IsKey As Boolean
End Class

Public Class TokenWriter

    Public Const DoneMore As UShort = &H1
    Public Const DoneError As UShort = &H2
    Public Const DoneCount As UShort = &H10
    Public Const DoneAttention As UShort = &H20
    ''' <summary>Latin1_General, case-insensitive (LCID 1033, sort 52).</summary>
    Private Shared ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly data As New MemoryStream
    Private ReadOnly writer As New BinaryWriter(data)

    Public Function ToArray() As Byte()
        Return data.ToArray()
    End Function

    Public Sub Bytes(ByVal ParamArray values() As Byte)
        writer.Write(values)
    End Sub

    Private Sub ByteLengthText(ByVal text As String)
        writer.Write(CByte(text.Length))
        writer.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    Public Sub EnvChange(ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String)
        writer.Write(CByte(&HE3))
        writer.Write(CUShort(3 + 2 * (newValue.Length + oldValue.Length)))
        writer.Write(type)
        ByteLengthText(newValue)
        ByteLengthText(oldValue)
    End Sub

    Public Sub EnvChangeCollation()
        writer.Write(CByte(&HE3))
        writer.Write(CUShort(8))
        Bytes(7, 5)
        writer.Write(Collation)
        writer.Write(CByte(0))
    End Sub

    ''' <summary>TDS 7.4, version 15.0.2000.</summary>
    Public Sub LoginAck(ByVal serverName As String)
        writer.Write(CByte(&HAD))
        writer.Write(CUShort(10 + 2 * serverName.Length))
        Bytes(1, &H74, 0, 0, 4)
        ByteLengthText(serverName)
        Bytes(15, 0, 7, &HD0)
    End Sub

    Public Sub Done(ByVal token As Byte, ByVal status As UShort, ByVal command As UShort, ByVal count As Long)
        writer.Write(token)
        writer.Write(status)
        writer.Write(command)
        writer.Write(count)
    End Sub

    Public Sub ReturnStatus()
        writer.Write(CByte(&H79))
        writer.Write(0)
    End Sub

    Public Sub [Error](ByVal message As String)
        Dim server = "calbeVel"
        writer.Write(CByte(&HAA))
        writer.Write(CUShort(14 + 2 * (message.Length + server.Length)))
        writer.Write(50000)
        Bytes(1, 16)
        writer.Write(CUShort(message.Length))
        writer.Write(Encoding.Unicode.GetBytes(message))
        ByteLengthText(server)
        ByteLengthText("")
        writer.Write(1)
    End Sub

    ''' <summary>COLMETADATA: every column updatable ("unknown" to SqlClient), nullable as declared.</summary>
    Public Sub ColumnMetadata(ByVal columns As List(Of ColumnInfo))
        writer.Write(CByte(&H81))
        writer.Write(CUShort(columns.Count))
        For Each column In columns
            writer.Write(0UI)
            writer.Write(CUShort(If(column.Nullable, 9, 8)))
            Select Case column.Kind
                Case ColumnKind.Guid : Bytes(&H24, 16)
                Case ColumnKind.DateTime : Bytes(&H6F, 8)
                Case ColumnKind.Int : Bytes(&H26, 4)
                Case ColumnKind.BigInt : Bytes(&H26, 8)
                Case ColumnKind.Float : Bytes(&H6D, 8)
                Case ColumnKind.Bit : Bytes(&H68, 1)
                Case ColumnKind.Binary
                    writer.Write(CByte(&HA5))
                    writer.Write(CUShort(If(column.Size < 0, &HFFFF, column.Size)))
                Case Else
                    writer.Write(CByte(&HE7))
                    writer.Write(CUShort(If(column.Size < 0, &HFFFF, column.Size * 2)))
                    writer.Write(Collation)
            End Select
            ByteLengthText(column.Name)
        Next
    End Sub

    ''' <summary>TABNAME and COLINFO, the browse-mode metadata: base tables and key columns.</summary>
    Public Sub BrowseInfo(ByVal columns As List(Of ColumnInfo))
        Dim tables = columns.Where(Function(c) c.Table IsNot Nothing).Select(Function(c) c.Table).Distinct().ToList()
        writer.Write(CByte(&HA4))
        writer.Write(CUShort(tables.Sum(Function(t) 3 + 2 * t.Length)))
        For Each table In tables
            writer.Write(CByte(1))
            writer.Write(CUShort(table.Length))
            writer.Write(Encoding.Unicode.GetBytes(table))
        Next
        writer.Write(CByte(&HA5))
        writer.Write(CUShort(3 * columns.Count))
        For i = 0 To columns.Count - 1
            Dim tableNumber = tables.IndexOf(columns(i).Table) + 1
            Bytes(CByte(i + 1), CByte(tableNumber), CByte(If(tableNumber = 0, 4, 0) Or If(columns(i).IsKey, 8, 0)))
        Next
    End Sub

    Public Sub Row(ByVal columns As List(Of ColumnInfo), ByVal values() As Object)
        writer.Write(CByte(&HD1))
        For i = 0 To columns.Count - 1
            Dim column = columns(i)
            Dim value = values(i)
            Dim isNull = value Is Nothing OrElse IsDBNull(value)
            If column.Kind = ColumnKind.Text OrElse column.Kind = ColumnKind.Binary Then
                Dim bytes As Byte() = Nothing
                If Not isNull Then bytes = If(column.Kind = ColumnKind.Text, Encoding.Unicode.GetBytes(Convert.ToString(value, CultureInfo.InvariantCulture)), CType(value, Byte()))
                If column.Size >= 0 Then
                    writer.Write(CUShort(If(isNull, &HFFFF, bytes.Length)))
                    If Not isNull Then writer.Write(bytes)
                ElseIf isNull Then
                    writer.Write(ULong.MaxValue)
                Else
                    writer.Write(CULng(bytes.Length))
                    If bytes.Length > 0 Then
                        writer.Write(bytes.Length)
                        writer.Write(bytes)
                    End If
                    writer.Write(0)
                End If
                Continue For
            End If
            If isNull Then
                writer.Write(CByte(0))
                Continue For
            End If
            Select Case column.Kind
                Case ColumnKind.Guid
                    writer.Write(CByte(16))
                    writer.Write(If(TypeOf value Is Guid, CType(value, Guid), New Guid(CStr(value))).ToByteArray())
                Case ColumnKind.DateTime
                    Dim moment = If(TypeOf value Is Date, CDate(value), Date.Parse(CStr(value), CultureInfo.InvariantCulture))
                    writer.Write(CByte(8))
                    writer.Write((moment.Date - SqliteBackend.BaseDate).Days)
                    writer.Write(CUInt(Math.Round(moment.TimeOfDay.TotalMilliseconds * 0.3)))
                Case ColumnKind.Int
                    writer.Write(CByte(4))
                    writer.Write(Convert.ToInt32(value))
                Case ColumnKind.BigInt
                    writer.Write(CByte(8))
                    writer.Write(Convert.ToInt64(value))
                Case ColumnKind.Float
                    writer.Write(CByte(8))
                    writer.Write(Convert.ToDouble(value))
                Case ColumnKind.Bit
                    writer.Write(CByte(1))
                    writer.Write(CByte(If(Convert.ToBoolean(value), 1, 0)))
            End Select
        Next
    End Sub

End Class
