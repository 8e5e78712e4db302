Namespace DistributionListBuilder
Partial Public Class frmWizardPageBase

    Public formNext As Form
    Public formPrev As Form

    Public Sub New()
        InitializeComponent()
        ' The handlers are attached after InitializeComponent, once the buttons exist.
        AddHandler Me.Resize, AddressOf frmWizardPageBase_Resize
        AddHandler buttonPrevious.Click, AddressOf buttonPrevious_Click
        AddHandler buttonNext.Click, AddressOf buttonNext_Click
    End Sub

    Private Sub buttonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonExit.Click
        ' Exit passes True to myFinalExit, while closing the form passes False.
        myFinalExit(True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        ' The base OnPaint is skipped, so Paint event handlers on this form never run and only the
        ' gradient is drawn.
        DrawGradient(Color.RoyalBlue, Color.White, System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
    End Sub

    Private Sub buttonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonHelp.Click
        OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Returns True by default; derived pages can override it to hold the user on the page.
    ''' </summary>
    Public Overridable Function bOKToProceed() As Boolean
        Return True
    End Function

    Private Sub frmWizardPageBase_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        myFinalExit(False)
    End Sub

End Class
End Namespace
