Imports System.Reflection

''' <summary>
''' Answers the dialogs that a button of Form1 opens, as a user would: a timer on the form's
''' thread waits for each new dialog in turn and clicks its buttons or types into it.
''' </summary>
Module Dialogs

    Sub ClickAnswering(form As Form, buttonName As String, ParamArray answers As Action(Of Form)())
        Dim pending As New Queue(Of Action(Of Form))(answers)
        Dim answered As New List(Of Form) From {form}
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso Not answered.Contains(f))
                    If dialog Is Nothing OrElse pending.Count = 0 Then Return
                    answered.Add(dialog)
                    pending.Dequeue()(dialog)
                End Sub
            timer.Start()
            CType(form.Controls(buttonName), Button).PerformClick()
        End Using
        Assert.Empty(pending)
    End Sub

    Function Press(text As String) As Action(Of Form)
        Return Sub(dialog) Find(Of Button)(dialog, Function(b) b.Text = text).PerformClick()
    End Function

    ''' <summary>Types the path into the save dialog's file name box and presses Save.</summary>
    Function SaveAs(path As String) As Action(Of Form)
        Return Sub(dialog)
                   Find(Of ComboBox)(dialog, Function(c) c.Visible AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   Press("Save")(dialog)
               End Sub
    End Function

    ''' <summary>Shows Form1 with the folder dialog opening at the folder, as after an earlier visit.</summary>
    Function ShowWithFolder(folder As String) As Form1
        Dim form As New Form1()
        form.Show()
        Dim dialog = GetType(Form1).GetProperty("FolderBrowserDialog1", BindingFlags.Instance Or BindingFlags.NonPublic)
        CType(dialog.GetValue(form), FolderBrowserDialog).SelectedPath = folder
        Return form
    End Function

    Private Function Find(Of T As Control)(parent As Control, match As Func(Of T, Boolean)) As T
        For Each child As Control In parent.Controls
            Dim found = If(TypeOf child Is T AndAlso match(CType(child, T)), CType(child, T), Find(child, match))
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function
End Module
