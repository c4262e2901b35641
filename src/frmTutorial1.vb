''' <summary>
''' Tutorial form whose two link labels each open the text they display, and whose button closes the
''' form.
''' </summary>
Public Class frmTutorial1
    Private Sub frmTutorial1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The label's visible text is handed straight to Process.Start, so editing that text changes
    ''' what gets opened.
    ''' </summary>
    Private Sub llblQuick_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llblQuick.LinkClicked
        'Open a link in the browser
        Process.Start(llblQuick.Text)
    End Sub

    Private Sub llblIndex_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llblIndex.LinkClicked
        'Open a link in the browser
        Process.Start(llblIndex.Text)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
