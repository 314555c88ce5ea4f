''' <summary>
''' 処理の進捗表示
''' </summary>
Public Class frmWaitDialog

    ''' <summary>主メッセージ</summary>
    Public Property MainMsg As String
        Get
            Return lblMainMsg.Text
        End Get
        Set(value As String)
            lblMainMsg.Text = value
            ' Refresh repaints at once, so the new text appears even while the UI thread is busy
            ' with the long task and not processing paint messages.
            Me.Refresh()
        End Set
    End Property

    ''' <summary>進捗メッセージ</summary>
    Public Property ProgressMsg As String
        Get
            Return lblProgressMsg.Text
        End Get
        Set(value As String)
            lblProgressMsg.Text = value
            Me.Refresh()
        End Set
    End Property

    Public Property ProgressMin As Integer
        Get
            Return prgProgress.Minimum
        End Get
        Set(value As Integer)
            ' Minimum, Maximum and Step don't refresh the form; the bar shows them on the next
            ' ProgressValue change or ordinary repaint.
            prgProgress.Minimum = value
        End Set
    End Property

    Public Property ProgressMax As Integer
        Get
            Return prgProgress.Maximum
        End Get
        Set(value As Integer)
            prgProgress.Maximum = value
        End Set
    End Property

    Public Property ProgressStep As Integer
        Get
            Return prgProgress.Step
        End Get
        Set(value As Integer)
            prgProgress.Step = value
        End Set
    End Property

    Public Property ProgressValue As Integer
        Get
            Return prgProgress.Value
        End Get
        Set(value As Integer)
            ' Set ProgressMin and ProgressMax first: the ProgressBar throws
            ' ArgumentOutOfRangeException for a value outside them, e.g. 11 with Maximum 10.
            prgProgress.Value = value
            Me.Refresh()
        End Set
    End Property
End Class
