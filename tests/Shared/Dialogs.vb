Imports System.Reflection
Imports System.Threading

''' <summary>
''' Test helper: runs a part's code on a UI thread as the host does, closes every message box that
''' opens meanwhile (recording its text) and hands each form that the code shows to a script.
''' </summary>
Public Module Dialogs

    ''' <summary>Texts of the message boxes closed during the last Run.</summary>
    Public Messages As New List(Of String)

    ''' <summary>Answer given to the message boxes (their buttons are found by this result).</summary>
    Public Answer As DialogResult = DialogResult.OK

    ''' <summary>
    ''' Runs start on an STA thread. Each message box is closed with Answer; each other form that
    ''' opens is passed once to script, on the UI thread, while it is shown.
    ''' </summary>
    Public Sub Run(start As Action, Optional script As Action(Of Form) = Nothing)
        Messages.Clear()
        Dim failure As Exception = Nothing
        Dim t As New Thread(
            Sub()
                Dim seen As New HashSet(Of Form)
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick,
                    Sub()
                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                            If f.GetType().Name = "MessageBoxForm" Then
                                If seen.Add(f) Then
                                    Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                    f.DialogResult = Answer
                                End If
                            ElseIf f.Visible AndAlso seen.Add(f) AndAlso script IsNot Nothing Then
                                ' Posted, not run inside this tick: Mono fires no tick while one
                                ' runs, so a message box that the script opens would never close.
                                f.BeginInvoke(Sub()
                                                  Try
                                                      script(f)
                                                  Catch ex As Exception
                                                      failure = ex
                                                      f.Close()
                                                  End Try
                                              End Sub)
                            End If
                        Next
                    End Sub
                timer.Start()
                Try
                    start()
                Catch ex As Exception
                    failure = ex
                End Try
                timer.Stop()
            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        If Not t.Join(TimeSpan.FromSeconds(60)) Then Throw New TimeoutException("the dialog was not closed")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

End Module
