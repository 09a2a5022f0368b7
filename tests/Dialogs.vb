''' <summary>
''' Drives the main form as a user does: clicks one of its buttons and answers each modal dialog
''' from a timer that runs inside the dialog's own message loop.
''' </summary>
Module Dialogs
    ''' <summary>
    ''' Clicks the button and answers the open and save dialogs with the next of the names, Form2
    ''' by ticking the box named delimiter (none if it is "") and clicking OK, or by closing it
    ''' when delimiter is Nothing, and a message box by closing it. A dialog that its answer
    ''' leaves open is closed five seconds later, so that a broken dialog fails the test instead
    ''' of hanging it. Returns how many message boxes were closed.
    ''' </summary>
    Function ClickThrough(main As Form, button As String, names As String(), Optional delimiter As String = Nothing) As Integer
        Dim ticks As New Dictionary(Of Form, Integer)
        Dim nextName, messages As Integer
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If dialog Is main OrElse Not dialog.Visible Then Continue For
                    ticks(dialog) = If(ticks.ContainsKey(dialog), ticks(dialog), 0) + 1
                    If ticks(dialog) = 50 Then dialog.Close()
                    If ticks(dialog) > 1 Then Continue For
                    Dim accept = dialog.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "Open" OrElse b.Text = "Save")
                    If dialog.Name = "Form2" AndAlso delimiter Is Nothing Then
                        dialog.Close()
                    ElseIf dialog.Name = "Form2" Then
                        If delimiter <> "" Then CType(dialog.Controls(delimiter), CheckBox).Checked = True
                        CType(dialog.Controls("OK"), Button).PerformClick()
                    ElseIf accept IsNot Nothing Then
                        dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = "").Text = names(nextName)
                        nextName += 1
                        accept.PerformClick()
                    Else
                        messages += 1
                        dialog.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            CType(main.Controls(button), Button).PerformClick()
        Finally
            timer.Stop()
        End Try
        Return messages
    End Function
End Module
