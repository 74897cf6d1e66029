' Holds where the quameno Access database files live and picks which one to read: the current file
' if present, otherwise the legacy file, otherwise the current path even though it does not exist.
Imports System.IO

Public Module QuamenoDatabase
    Public Const DatabaseFolder As String = "C:\AMPS\database\quameno\"

    Public Const DatabaseFileName As String = "quameno2026.mdb"
    Public Const DatabasePath As String = DatabaseFolder & DatabaseFileName

    Public Const LegacyDatabaseFileName As String = "quameno2020.mdb"
    Public Const LegacyDatabasePath As String = DatabaseFolder & LegacyDatabaseFileName

    Public Function DatabasePathForReading() As String
        If File.Exists(DatabasePath) Then Return DatabasePath
        If File.Exists(LegacyDatabasePath) Then Return LegacyDatabasePath
        Return DatabasePath
    End Function
End Module
