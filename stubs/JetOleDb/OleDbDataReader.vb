' Stand-in for System.Data.OleDb.OleDbDataReader (Microsoft Jet OLE DB 4.0): reads the rows of a
' SQLite reader. Column names are matched without regard to case, as Jet matches them.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

#If JET_OLEDB_PUBLIC Then
    Public Class OleDbDataReader
#Else
    Friend Class OleDbDataReader
#End If
        Implements IDataReader

        Private ReadOnly _rd As SqliteDataReader

        Friend Sub New(reader As SqliteDataReader)
            _rd = reader
        End Sub

        Public Function Read() As Boolean Implements IDataReader.Read
            Return _rd.Read()
        End Function

        Default Public ReadOnly Property Item(name As String) As Object Implements IDataRecord.Item
            Get
                Return _rd(name)
            End Get
        End Property

        Default Public ReadOnly Property Item(i As Integer) As Object Implements IDataRecord.Item
            Get
                Return _rd(i)
            End Get
        End Property

        ''' <summary>
        ''' The declared type of the column, so it is known even when no row was read.
        ''' </summary>
        Public Function GetFieldType(i As Integer) As Type Implements IDataRecord.GetFieldType
            Return _rd.GetFieldType(i)
        End Function

        Public Sub Close() Implements IDataReader.Close
            _rd.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _rd.Dispose()
        End Sub

        ' The rest of IDataReader, handed on as it is.
        Public ReadOnly Property FieldCount As Integer Implements IDataRecord.FieldCount
            Get
                Return _rd.FieldCount
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean Implements IDataReader.IsClosed
            Get
                Return _rd.IsClosed
            End Get
        End Property

        Public ReadOnly Property Depth As Integer Implements IDataReader.Depth
            Get
                Return _rd.Depth
            End Get
        End Property

        Public ReadOnly Property RecordsAffected As Integer Implements IDataReader.RecordsAffected
            Get
                Return _rd.RecordsAffected
            End Get
        End Property

        Public Function NextResult() As Boolean Implements IDataReader.NextResult
            Return _rd.NextResult()
        End Function

        Public Function GetSchemaTable() As DataTable Implements IDataReader.GetSchemaTable
            Return _rd.GetSchemaTable()
        End Function

        Public Function GetName(i As Integer) As String Implements IDataRecord.GetName
            Return _rd.GetName(i)
        End Function

        Public Function GetOrdinal(name As String) As Integer Implements IDataRecord.GetOrdinal
            Return _rd.GetOrdinal(name)
        End Function

        Public Function GetDataTypeName(i As Integer) As String Implements IDataRecord.GetDataTypeName
            Return _rd.GetDataTypeName(i)
        End Function

        Public Function GetValue(i As Integer) As Object Implements IDataRecord.GetValue
            Return _rd.GetValue(i)
        End Function

        Public Function GetValues(values() As Object) As Integer Implements IDataRecord.GetValues
            Return _rd.GetValues(values)
        End Function

        Public Function IsDBNull(i As Integer) As Boolean Implements IDataRecord.IsDBNull
            Return _rd.IsDBNull(i)
        End Function

        Public Function GetBoolean(i As Integer) As Boolean Implements IDataRecord.GetBoolean
            Return _rd.GetBoolean(i)
        End Function

        Public Function GetByte(i As Integer) As Byte Implements IDataRecord.GetByte
            Return _rd.GetByte(i)
        End Function

        Public Function GetBytes(i As Integer, fieldOffset As Long, buffer() As Byte, bufferoffset As Integer, length As Integer) As Long Implements IDataRecord.GetBytes
            Return _rd.GetBytes(i, fieldOffset, buffer, bufferoffset, length)
        End Function

        Public Function GetChar(i As Integer) As Char Implements IDataRecord.GetChar
            Return _rd.GetChar(i)
        End Function

        Public Function GetChars(i As Integer, fieldoffset As Long, buffer() As Char, bufferoffset As Integer, length As Integer) As Long Implements IDataRecord.GetChars
            Return _rd.GetChars(i, fieldoffset, buffer, bufferoffset, length)
        End Function

        Public Function GetGuid(i As Integer) As Guid Implements IDataRecord.GetGuid
            Return _rd.GetGuid(i)
        End Function

        Public Function GetInt16(i As Integer) As Short Implements IDataRecord.GetInt16
            Return _rd.GetInt16(i)
        End Function

        Public Function GetInt32(i As Integer) As Integer Implements IDataRecord.GetInt32
            Return _rd.GetInt32(i)
        End Function

        Public Function GetInt64(i As Integer) As Long Implements IDataRecord.GetInt64
            Return _rd.GetInt64(i)
        End Function

        Public Function GetFloat(i As Integer) As Single Implements IDataRecord.GetFloat
            Return _rd.GetFloat(i)
        End Function

        Public Function GetDouble(i As Integer) As Double Implements IDataRecord.GetDouble
            Return _rd.GetDouble(i)
        End Function

        Public Function GetString(i As Integer) As String Implements IDataRecord.GetString
            Return _rd.GetString(i)
        End Function

        Public Function GetDecimal(i As Integer) As Decimal Implements IDataRecord.GetDecimal
            Return _rd.GetDecimal(i)
        End Function

        Public Function GetDateTime(i As Integer) As Date Implements IDataRecord.GetDateTime
            Return _rd.GetDateTime(i)
        End Function

        Public Function GetData(i As Integer) As IDataReader Implements IDataRecord.GetData
            Return _rd.GetData(i)
        End Function

    End Class

End Namespace
