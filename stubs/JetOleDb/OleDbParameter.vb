' Stand-in for System.Data.OleDb.OleDbParameter, OleDbParameterCollection and OleDbType
' (Microsoft Jet OLE DB 4.0): a parameter is handed on to SQLite with its value converted to the
' type it was added with.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

#If JET_OLEDB_PUBLIC Then
    Public Enum OleDbType
#Else
    Friend Enum OleDbType
#End If
        BigInt
        [Date]
        [Decimal]
        [Double]
        [Integer]
        LongVarWChar
        VarChar
        VarWChar
        WChar
    End Enum

#If JET_OLEDB_PUBLIC Then
    Public Class OleDbParameter
#Else
    Friend Class OleDbParameter
#End If

        Private ReadOnly _type As OleDbType

        ''' <summary>
        ''' The name is not used: Jet binds parameters by position.
        ''' </summary>
        Public Sub New(parameterName As String, oleDbType As OleDbType)
            _type = oleDbType
        End Sub

        Public Property Value As Object

        Friend Function ToSqlite(name As String) As SqliteParameter
            Dim t As DbType = DbType.String
            Select Case _type
                Case OleDbType.BigInt : t = DbType.Int64
                Case OleDbType.Date : t = DbType.DateTime
                Case OleDbType.Decimal : t = DbType.Decimal
                Case OleDbType.Double : t = DbType.Double
                Case OleDbType.Integer : t = DbType.Int32
            End Select
            Return New SqliteParameter(name, t) With {.Value = If(Value, DBNull.Value)}
        End Function

    End Class

#If JET_OLEDB_PUBLIC Then
    Public Class OleDbParameterCollection
#Else
    Friend Class OleDbParameterCollection
#End If
        Inherits List(Of OleDbParameter)

        Public Overloads Function Add(parameterName As String, oleDbType As OleDbType) As OleDbParameter
            Dim p As New OleDbParameter(parameterName, oleDbType)
            Add(p)
            Return p
        End Function

    End Class

End Namespace
