' Serializes access to the shared tables with Monitor locks on this instance, so only callers
' using the same SyncLockedTasks object exclude each other. Each method returns a copy or a found
' row and frees the lock in Finally. Failures return Nothing instead of throwing.
Option Strict Off
Option Explicit On
Imports System.Threading
Public Class SyncLockedTasks

    Public Function GetObjectTable() As DataTable

        Monitor.Enter(Me)
        Try
            Try
                GetObjectTable = DataBases.dtObjects.Copy()
            Catch ex As Exception
                GetObjectTable = Nothing
            End Try
        Finally
            Monitor.Exit(Me)
        End Try

    End Function


    Public Function GetAlertTable() As DataTable

        Monitor.Enter(Me)
        Try
            Try
                GetAlertTable = DataBases.dtAlerts.Copy()
            Catch ex As Exception
                GetAlertTable = Nothing
            End Try
        Finally
            Monitor.Exit(Me)
        End Try

    End Function

    Public Function GetRowSyncLocked(ByRef dt As DataTable, ByRef I As Integer) As DataRow

        Monitor.Enter(Me)
        Try
            GetRowSyncLocked = Nothing
            Try
                If dt IsNot Nothing Then
                    ' Rows.Find needs dt to have a primary key. Without one, or with no match,
                    ' Nothing is returned.
                    GetRowSyncLocked = dt.Rows.Find(I)
                End If
            Catch ex As Exception

            End Try
        Finally
            Monitor.Exit(Me)
        End Try

    End Function

    Public Function CopyRowSyncLocked(ByRef dr As DataRow) As DataRow

        Monitor.Enter(Me)
        Try
            CopyRowSyncLocked = Nothing
            Try
                If dr IsNot Nothing Then
                    ' The copy is a new detached row with dr's schema and values; it is not added
                    ' to the table.
                    CopyRowSyncLocked = dr.Table.NewRow()
                    CopyRowSyncLocked.ItemArray = dr.ItemArray
                End If
            Catch ex As Exception
            End Try
        Finally
            Monitor.Exit(Me)
        End Try

    End Function



End Class
