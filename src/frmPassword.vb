''' <summary>
''' Asks for a password and records in AllowUnexport whether the entered text equals the fixed
''' literal the form compares against. Any non-empty entry closes the form with OK, so callers learn
''' the permission from AllowUnexport rather than from DialogResult.
''' </summary>
Public Class frmPassword

    Private Sub cmdConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfirm.Click
        If tboPassword.Text = "unexport" Then
            AllowUnexport = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' An empty box leaves the form open and AllowUnexport untouched.
            If tboPassword.Text <> "" Then
                AllowUnexport = False
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        End If
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        CenterForm(Me)
    End Sub

    Private Sub tboPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tboPassword.KeyDown
        ' Enter reuses the button logic. Escape closes with Cancel and leaves AllowUnexport as it
        ' was.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            cmdConfirm_Click(sender, e)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub tboPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tboPassword.TextChanged

    End Sub
End Class
