''' <summary>
''' Main window holding the log text and progress bar that the setup forms report into; once shown,
''' it runs the setup dialogs and then closes itself.
''' </summary>
Public Class Form1
    Public Sub reportback(ByVal rep As String)
        reportlog.AppendText(rep & Environment.NewLine)
    End Sub
    Public Sub IncreaseProgress(ByVal prog As Integer)
        ProgressBar1.Increment(prog)
    End Sub
    Public Sub ResetProgress()
        ProgressBar1.Value = 0
    End Sub
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Each ShowDialog blocks until its dialog closes, so the three steps run strictly one
        ' after another.
        virtualBSTRAP.ShowDialog()
        vInstaller.ShowDialog()
        vInstAdDep_S1.ShowDialog()
        Close()
    End Sub
End Class
