Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Reaches a form's controls and handlers as its user would, and reads and closes its message boxes.
Module Ui
    Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    Function [Get](Of T)(o As Object, name As String) As T
        Dim p As PropertyInfo = o.GetType().GetProperty(name, Any)
        If p IsNot Nothing Then Return CType(p.GetValue(o), T)
        Return CType(o.GetType().GetField(name, Any).GetValue(o), T)
    End Function

    Function Open(Of T As {Form, New})() As T
        Dim form As New T()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Sub Click(form As Form, button As String)
        [Get](Of Button)(form, button).PerformClick()
        Application.DoEvents()
    End Sub

    ' Runs the action; the message box it opens is closed and its text returned (Nothing if none).
    Function MessageBoxText(action As Action) As String
        Dim text As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToArray()
                    text = [Get](Of String)(f, "msgbox_text")
                    f.Close()
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return text
    End Function
End Module
