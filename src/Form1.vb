Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Opens the iPod browser. This window hides until the browser is closed.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim f As New frmBrowse
        AddHandler f.FormClosed, AddressOf Browser_FormClosed
        Me.Hide()
        f.Show()
    End Sub

    ''' <summary>
    ''' The browser's Cancel link shows a new home window before it closes; otherwise this one
    ''' comes back, so that the program never runs with no window on screen.
    ''' </summary>
    Private Sub Browser_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If e.CloseReason = CloseReason.ApplicationExitCall Then Exit Sub
        For Each f As Form In Application.OpenForms
            If f IsNot sender AndAlso f.Visible Then Exit Sub
        Next
        Me.Show()
    End Sub

    ''' <summary>
    ''' Closing the home window that shows ends the program, hidden forms included.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If e.CloseReason = CloseReason.UserClosing Then Application.Exit()
    End Sub

End Class
