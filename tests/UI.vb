Imports System.Reflection

''' <summary>
''' Runs a test on a thread of its own, as the program runs its forms; the thread gets its own
''' default instances of the forms.
''' </summary>
Module UI
    ReadOnly Property Forms As Global.DK4MOD_World_Map_Designer.My.MyProject.MyForms
        Get
            Return Global.DK4MOD_World_Map_Designer.My.MyProject.Forms
        End Get
    End Property

    Sub Run(body As Action)
        Dim failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              body()
                                          Catch ex As Exception
                                              failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                                          End Try
                                      End Sub) With {.IsBackground = True}
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        If Not t.Join(120000) Then Throw New TimeoutException()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' With a game folder made and named in DK4MOD.ini, shows frmMain as the program starts it,
    ''' the section at (0, 0) as at a start.
    ''' </summary>
    Function Start(scale As Integer) As String
        Dim exe As String = MakeGame()
        pZoom = Point.Empty
        WriteINIString("PATH", "DK4MOD", exe)
        WriteINIString("CONFIG", "LastScale", scale)
        Forms.frmMain.Show()
        Application.DoEvents()
        Return exe
    End Function

    ''' <summary>
    ''' Hands the next modal form that opens on this thread to answer, which closes it.
    ''' </summary>
    Sub WhenDialogOpens(answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.Modal Then
                                           timer.Stop()
                                           answer(f)
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Raises a mouse event of a control, as a click of the user does.
    ''' </summary>
    Sub Mouse(control As Control, name As String, button As MouseButtons, x As Integer, y As Integer)
        GetType(Control).GetMethod("On" & name, BindingFlags.Instance Or BindingFlags.NonPublic).
            Invoke(control, {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub
End Module
