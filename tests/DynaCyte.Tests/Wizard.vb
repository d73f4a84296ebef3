''' <summary>
''' Opens Form1 the way the program does, through My.MyApplication, and answers the message boxes
''' that it shows.
''' </summary>
Public Module Wizard

    Private Class App
        Inherits Global.DynaCyte.My.MyApplication

        Function CreateMainForm() As Form
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class

    Function Open() As Global.DynaCyte.Form1
        Dim form As Global.DynaCyte.Form1 = New App().CreateMainForm()
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Types one character into a control, as a key press.
    ''' </summary>
    Sub Press(control As Control, key As Char)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {New KeyPressEventArgs(key)})
    End Sub

    ''' <summary>
    ''' Runs action, closes each message box it shows with answer, and returns their texts.
    ''' </summary>
    Function Messages(action As Action, Optional answer As DialogResult = DialogResult.OK) As String()
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then
                        texts.Add(CStr(text.GetValue(box)))
                        box.DialogResult = answer
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts.ToArray()
    End Function
End Module
