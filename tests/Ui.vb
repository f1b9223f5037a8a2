<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lets a test answer the modal dialogs that the code under test opens: a timer on the UI thread hands each new
''' modal form to the handler once.
''' </summary>
Friend Module Ui
    Public Sub WithDialogs(Handler As Action(Of Form), Body As Action)
        Dim Seen As New HashSet(Of Form)
        Using T As New Timer With {.Interval = 50}
            AddHandler T.Tick, Sub()
                                   For Each F In Application.OpenForms.Cast(Of Form).ToList()
                                       If F.Modal AndAlso F.Visible AndAlso Seen.Add(F) Then Handler(F)
                                   Next
                               End Sub
            T.Start()
            Body()
        End Using
    End Sub

    ''' <summary>Pumps the UI thread's messages until the condition holds or the time is up.</summary>
    Public Function WaitFor(Condition As Func(Of Boolean), Seconds As Double) As Boolean
        Dim Deadline = Now.AddSeconds(Seconds)
        Do Until Condition()
            If Now > Deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>Records the dialog's title and text, then closes it.</summary>
    Public Sub Dismiss(F As Form, Seen As List(Of String))
        Seen.Add(F.Text & ": " & String.Join(" ", F.Controls.Cast(Of Control).Select(Function(c) c.Text)))
        F.Close()
    End Sub
End Module
