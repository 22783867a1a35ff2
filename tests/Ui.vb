''' <summary>
''' Opens Form3 as Sub Main joins it, and answers the message boxes and the save dialog that a
''' handler opens, so that no test waits for a person.
''' </summary>
Module Ui
    Public ReadOnly ShippedDb As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PartLoadDB.tsv")

    Function Open(Optional ByVal path As String = Nothing) As Form3
        dbfile = If(path, ShippedDb)
        Dim form As New Form3
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Runs act and returns the text of each message box it opened, answered with OK; a file dialog
    ''' is accepted with the file name already set on it.
    ''' </summary>
    Function Messages(ByVal act As Action) As List(Of String)
        Dim seen As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                        Dim text = open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        If text IsNot Nothing Then
                            seen.Add(CStr(text.GetValue(open)))
                            open.Close()
                        ElseIf open.Modal AndAlso open.AcceptButton IsNot Nothing Then
                            open.AcceptButton.PerformClick()
                        End If
                    Next
                End Sub
            timer.Start()
            act()
        End Using
        Return seen
    End Function

    ''' <summary>Clicks a control that reacts to Click alone, as the category list does.</summary>
    Sub ClickOn(ByVal control As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub
End Module
