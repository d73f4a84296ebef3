''' <summary>
''' Clicking the link label opens the default mail client with a new message to a fixed address and
''' a preset subject.
''' </summary>
Public Class Form2

    Private Sub lblZallanor_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblZallanor.LinkClicked
        Dim subject As String = "DynaCyte 1.0"
        Dim email As String = "zallanor@alletix.edu"
        ' The shell opens the mailto URI with the registered mail handler.
        System.Diagnostics.Process.Start("mailto:" & email _
                                       & "?subject=" & subject)

    End Sub
End Class
