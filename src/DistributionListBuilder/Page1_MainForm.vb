Namespace DistributionListBuilder
Public Class Page1_MainForm

    Public Sub New()
        InitializeComponent()
        ' Wired with AddHandler rather than a Handles clause, so the handler runs each time this
        ' form becomes active, not only when it first appears.
        AddHandler Me.Activated, AddressOf Page1_MainForm_Activated
    End Sub

    Private Sub buttonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonExit.Click
        ' The Exit button passes True while the FormClosed handler passes False, so myFinalExit
        ' receives a different flag for each of the two ways out.
        myFinalExit(True)
    End Sub

    Private Sub buttonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonNext.Click
        Page2_ChooseList.Show()
        ' The next page copies this form's position and size so the wizard appears to stay in
        ' place.
        Page2_ChooseList.Left = Me.Left
        Page2_ChooseList.Top = Me.Top
        Page2_ChooseList.Width = Me.Width
        Page2_ChooseList.Height = Me.Height
        ' Hide rather than Close, because closing this form raises FormClosed, which calls
        ' myFinalExit.
        Me.Hide()
    End Sub

    Private Sub buttonAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonAbout.Click
        ' ShowDialog is modal, so the wizard is blocked until the About box closes.
        AboutBox.ShowDialog()
    End Sub

    Private Sub buttonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonHelp.Click
        OpenHelpFile()
    End Sub

    Private Sub Page1_MainForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        myFinalExit(False)
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        InitVersionInfo()
        ' End stops the program at once, so on an older version the location lookup below is never
        ' reached.
        If Not bIsVersionGreaterThanOrEqualTo(2, 1, 0, 0, True) Then
            MsgBox("This tool only runs on Unity Connection 2.1(1) and later.")
            End
        End If

        strLocalLocationObjectID = strFetchPrimaryLocationObjectID()
    End Sub

End Class
End Namespace
