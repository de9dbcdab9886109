' Replaces the whole set of mntUserAccess rows for one user with rows built from a caller's table.
' UpdateUserAccessLevels first deletes the user's existing rows through ExecuteDeleteCommand, then
' inserts one row per input row through a command-built adapter on the provider chosen in the
' constructor, and finally writes an audit entry. The delete runs on its own connection and
' completes before the inserts start, with no transaction joining the two steps.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data.OleDb
Imports System.Data.OleDb.OleDbType

Public Class UserLevels


    ''' <summary>
    ''' Sets mbAccessDatabase and mstrConn, which both methods read to pick OleDb or SqlClient.
    ''' </summary>
    Public Sub New(ByVal AccessDatabase As Boolean, ByVal ConnectionString As String)
        mbAccessDatabase = AccessDatabase
        mstrConn = ConnectionString
    End Sub


    ''' <summary>
    ''' Returns True once the delete succeeds and the inserts have been sent; user id 0 or a failed
    ''' delete returns False and writes no audit entry.
    ''' </summary>
    Public Function UpdateUserAccessLevels(ByVal intUserID As Integer, _
                                           ByVal dtNewLevels As DataTable) As Boolean

        Dim datTempSet As DataSet
        Dim adpTempAccess As OleDbDataAdapter
        Dim cmdTempAccess As OleDbCommandBuilder
        Dim adpTempSQL As SqlDataAdapter
        Dim cmdTempSQL As SqlCommandBuilder
        Dim datRow As DataRow
        Dim datNewRow As DataRow
        Dim strSQL As String
        Dim strDescription As String
        Dim strAuditType As String
        Dim bReturn As Boolean

        datTempSet = New DataSet

        If intUserID <> 0 Then

            ' Deleting first means an empty dtNewLevels leaves the user with no access rows, yet
            ' the method still returns True and writes an audit entry.
            strSQL = "DELETE FROM mntUserAccess WHERE mntUserId = " & CStr(intUserID)
            If ExecuteDeleteCommand(strSQL) = True Then

                strSQL = "SELECT * FROM mntUserAccess WHERE 1=0"

                If mbAccessDatabase Then
                    cnOleDB = New OleDbConnection(mstrConn)
                    adpTempAccess = New OleDbDataAdapter(strSQL, cnOleDB)
                    cmdTempAccess = New OleDbCommandBuilder(adpTempAccess)

                    adpTempAccess.Fill(datTempSet)
                Else
                    cnSQL = New SqlConnection(mstrConn)
                    adpTempSQL = New SqlDataAdapter(strSQL, cnSQL)
                    cmdTempSQL = New SqlCommandBuilder(adpTempSQL)

                    adpTempSQL.Fill(datTempSet)
                End If

                If datTempSet.Tables.Count > 0 Then

                    ' Only mntUserAccessType and mntUserAccessItemId are read from each input row;
                    ' a missing column raises an error here.
                    For Each datRow In dtNewLevels.Rows

                        datNewRow = Nothing
                        datNewRow = datTempSet.Tables(0).NewRow()

                        datNewRow("mntUserId") = intUserID
                        datNewRow("mntUserAccessType") = datRow("mntUserAccessType")
                        datNewRow("mntUserAccessItemId") = datRow("mntUserAccessItemId")
                        ' Every inserted row gets the same fixed item table flag and level values,
                        ' whatever the input holds.
                        datNewRow("mntUserAccessItemTable") = "Y"
                        datNewRow("mntUserAccessLevel") = 1
                        datNewRow("mntUserAccessLevelAll") = 1

                        datTempSet.Tables(0).Rows.Add(datNewRow)
                    Next

                    ' No handler in this method catches an exception from Fill or Update, so one
                    ' reaching the caller arrives after the old rows are already deleted.
                    If mbAccessDatabase Then
                        adpTempAccess.Update(datTempSet)
                        cnOleDB.Close()
                        adpTempAccess.Dispose()
                        adpTempAccess = Nothing
                    Else
                        adpTempSQL.Update(datTempSet)
                        cnSQL.Close()
                        adpTempSQL.Dispose()
                        adpTempSQL = Nothing
                    End If

                End If

                bReturn = True

                datTempSet.Dispose()
                datTempSet = Nothing

                strDescription = "User Access Level details updaded"
                strAuditType = "U"

                ' Val reads the leading digits of mstrCurrentUserId, so "12" gives 12 and
                ' non-numeric text gives 0 as the audited user.
                Call modVelvidexUserMaintenance.UpdateAuditTrail("MNT", intUserID, 0, 0, "mntUserAccess", strAuditType, strDescription, Val(mstrCurrentUserId))

            End If
        End If

        Return bReturn
    End Function

    ''' <summary>
    ''' Shows its own error message, so callers only check the result. Finally still closes the
    ''' connection, where one was made, when the Catch returns False.
    ''' </summary>
    Private Function ExecuteDeleteCommand(ByVal strSQL As String) As Boolean

        Dim cmdTempOleDB As OleDbCommand
        Dim cmdTempSQL As SqlCommand

        ' Each branch stores its new connection in cnOleDB or cnSQL, the same variables
        ' UpdateUserAccessLevels assigns again afterwards.
        If mbAccessDatabase = True Then
            Try
                cnOleDB = New OleDbConnection(mstrConn)
                cnOleDB.Open()
                cmdTempOleDB = New OleDbCommand(strSQL, cnOleDB)
                cmdTempOleDB.ExecuteNonQuery()

            Catch
                MsgBox("Error occurred in removing user access details - " & Err.Description, MsgBoxStyle.Critical, mstrMessageCaption)
                Return False
            Finally
                If Not cnOleDB Is Nothing Then cnOleDB.Close()
            End Try
        Else
            Try
                cnSQL = New SqlConnection(mstrConn)
                cnSQL.Open()
                cmdTempSQL = New SqlCommand(strSQL, cnSQL)
                cmdTempSQL.ExecuteNonQuery()

            Catch
                MsgBox("Error occurred in removing user access details - " & Err.Description, MsgBoxStyle.Critical, mstrMessageCaption)
                Return False
            Finally
                If Not cnSQL Is Nothing Then cnSQL.Close()
            End Try
        End If

        ' Reached only when ExecuteNonQuery returned without an exception; deleting zero rows
        ' still counts as success.
        Return True

    End Function

End Class
