Module Velvidex

Public cnOleDB As OleDb.OleDbConnection
Public cnSQL As SqlClient.SqlConnection
Public sysNull As System.DBNull

Public Const mstrMessageCaption As String = "Lornero welleRio"
Public mstrConn As String
''' <summary>
''' True routes every data call through OleDb, and False routes it through SqlClient.
''' </summary>
Public mbAccessDatabase As Boolean
Public mstrDatabasePath As String
Public datServerDateTime As Date

End Module
