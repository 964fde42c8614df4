' Declares a label, a data grid and a context menu on the main form, and shows a thread
' exception's message in a dialog.
Imports GpsTools
Imports CrystalDecisions.Shared
Imports System.Threading
Imports GpsView

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents ObjectView As System.Windows.Forms.DataGridView
    Public WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip

    ''' <summary>
    ''' Fits the ThreadExceptionEventHandler signature; only Message is shown, not the stack trace
    ''' or inner exceptions.
    ''' </summary>
    Private Sub OnThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        MessageBox.Show(e.Exception.Message)
    End Sub

End Class
