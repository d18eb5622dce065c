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

        ' Close is posted back to the calling UI thread, so it runs only once ShowDialog is
        ' pumping messages, even if the action ends first. It also runs when the action throws,
        ' and that exception does not reach the caller.
        Task.Run(action).ContinueWith(Sub(t)
                                          form.Close()
                                      End Sub, TaskScheduler.FromCurrentSynchronizationContext())

        form.ShowDialog()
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
                                  form.Close()
                              End Sub, TaskScheduler.FromCurrentSynchronizationContext())

        form.ShowDialog()

        ' Result rethrows a failure of func, wrapped in an AggregateException.
        Return funcTask.Result
    End Function

End Class
