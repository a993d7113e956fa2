''' <summary>
''' Small modeless window that tells the user what a long task is doing. Each Show call puts up the
''' new message and repaints at once, since the callers keep the UI thread busy.
''' </summary>
Public Class frmStatus
    Inherits System.Windows.Forms.Form

    Private lblMessage As New Label

    Public Sub New()
        Text = "PDF Merge"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(360, 60)
        lblMessage.Dock = DockStyle.Fill
        lblMessage.TextAlign = ContentAlignment.MiddleCenter
        Controls.Add(lblMessage)
    End Sub

    Public Overloads Sub Show(ByVal message As String)
        lblMessage.Text = message
        MyBase.Show()
        Refresh()
    End Sub

End Class
