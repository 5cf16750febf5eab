Imports System.Reflection

''' <summary>
''' Answers the modal dialogs that the library opens: each step is offered the topmost open form
''' on a timer and returns True once it has handled it. A test that fails or stalls closes every
''' form, so that no test hangs.
''' </summary>
Friend Module Dialogs

    Friend Sub Answer(ByVal action As Action, ByVal ParamArray steps As Func(Of Form, Boolean)())
        Dim done As Integer = 0
        Dim failure As Exception = Nothing
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim forms As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                If forms.Count = 0 Then Return
                If failure Is Nothing AndAlso Date.Now < deadline Then
                    If done = steps.Length Then Return
                    Try
                        If steps(done)(forms.Last()) Then done += 1
                        Return
                    Catch ex As Exception
                        failure = ex
                    End Try
                End If
                forms.ForEach(Sub(f) f.Close())
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception("A dialog step failed", failure)
        Assert.Equal(steps.Length, done)
    End Sub

    ''' <summary>A step that closes a message box and keeps its text.</summary>
    Friend Function Message(ByVal texts As List(Of String)) As Func(Of Form, Boolean)
        Return Function(f)
                   ' Mono's message box draws its text itself and keeps it in this field.
                   Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                   If field Is Nothing Then Return False
                   texts.Add(CStr(field.GetValue(f)))
                   f.BeginInvoke(New Action(AddressOf f.Close))
                   Return True
               End Function
    End Function

    ''' <summary>A step for a form of type T.</summary>
    Friend Function OnForm(Of T As Form)(ByVal act As Action(Of T)) As Func(Of Form, Boolean)
        Return Function(f)
                   If Not TypeOf f Is T Then Return False
                   act(CType(f, T))
                   Return True
               End Function
    End Function

    Friend Function Find(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True).Single()
    End Function

    ''' <summary>Clicks a button once the timer's tick has returned.</summary>
    Friend Sub Press(ByVal f As Form, ByVal name As String)
        Dim button As Button = CType(Find(f, name), Button)
        f.BeginInvoke(New Action(AddressOf button.PerformClick))
    End Sub
End Module
