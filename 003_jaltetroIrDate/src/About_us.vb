' Closes itself when OK is clicked or Escape is pressed, keeps whatever date_grid is passed to
' setParent so it can be read back, and provides FocusForm so other code can give it focus.
Public NotInheritable Partial Class About_us
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
    Private Sub About_us_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Any other key is ignored and the form stays open.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub About_us_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
    Private parent_grid As date_grid
    Public Property setParent() As date_grid
        Get
            Return parent_grid
        End Get
        Set(ByVal value As date_grid)
            parent_grid = value
        End Set
    End Property
    Public Sub FocusForm()
        Me.Focus()
    End Sub
End Class
