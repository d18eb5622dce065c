Imports System.Threading.Tasks

Public Class MateMessageBox

    Private Sub New()
        InitializeComponent()
    End Sub

    Public Shared Sub Show(action As Action)
        Show(action, "処理中です。しばらくお待ちください。")
    End Sub

    Public Shared Sub Show(action As Action, text As String)
        Show(action, text, "処理中")
    End Sub

    Public Shared Sub Show(action As Action, text As String, caption As String)

        Dim form As New MateMessageBox()

        form.Text = caption
        form.Label1.Text = text

        ' Setting DialogResult closes the form. It is posted back to the calling UI thread, so it
        ' runs only once ShowDialog is pumping messages, even if the action ends first. It also
        ' runs when the action throws. Unlike Close, it also ends ShowDialog when a message box
        ' that the work posted was open at that moment.
        Dim actionTask As Task = Task.Run(action)
        actionTask.ContinueWith(Sub(t)
                                    form.DialogResult = DialogResult.OK
                                End Sub, TaskScheduler.FromCurrentSynchronizationContext())

        form.ShowDialog()
        form.Dispose()

        ' Wait rethrows a failure of action, wrapped in an AggregateException.
        actionTask.Wait()
    End Sub

    Public Shared Function Show(func As Func(Of Boolean)) As Boolean
        Return Show(func, "処理中です。しばらくお待ちください。")
    End Function

    Public Shared Function Show(func As Func(Of Boolean), text As String) As Boolean
        Return Show(func, text, "処理中")
    End Function

    Public Shared Function Show(func As Func(Of Boolean), text As String, caption As String) As Boolean

        Dim form As New MateMessageBox()

        form.Text = caption
        form.Label1.Text = text

        Dim funcTask As Task(Of Boolean) = Task.Run(func)
        funcTask.ContinueWith(Sub(t)
                                  form.DialogResult = DialogResult.OK
                              End Sub, TaskScheduler.FromCurrentSynchronizationContext())

        form.ShowDialog()
        form.Dispose()

        ' Result rethrows a failure of func, wrapped in an AggregateException.
        Return funcTask.Result
    End Function

End Class
