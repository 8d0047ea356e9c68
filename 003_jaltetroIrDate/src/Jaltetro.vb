''' <summary>
''' Shows today's date in the Persian calendar as year/month/day in the Ir_Date text box, with
''' PictureBox1 beside it. Clicking PictureBox1 or pressing Down in the text box places date_grid
''' just below this control in screen coordinates, gives it this control through setParent and shows
''' it. Load and every resize pin the height to 22 and size the text box to the control width minus
''' 18.
''' </summary>
Public Class Jaltetro
    Dim date_now As Date
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Closes any open date_grid first, so it is shown again at the new position.
        date_grid.Close()
        Dim screen_x As Integer
        If Parent.RightToLeft = True Then
            screen_x = Parent.PointToScreen(Me.Location).X
        Else
            screen_x = Parent.PointToScreen(Me.Location).X
        End If
        ' Me.Location is relative to Parent, so converting through Parent gives screen
        ' coordinates; adding Me.Height puts the top of date_grid at this control's bottom edge.
        Dim screen_y As Integer = Parent.PointToScreen(Me.Location).Y + Me.Height
        date_grid._x = screen_x
        date_grid._y = screen_y
        date_grid.setParent = Me
        date_grid.Show()
    End Sub
    Private Sub shamsi()
        Dim farsi As New System.Globalization.PersianCalendar()

        Dim mmaah, rooz As String
        ' Month and day are zero-padded to two digits (month 3 becomes "03", 11 stays "11"); the
        ' year is not padded.
        If farsi.GetMonth(Me.date_now) < 10 Then
            mmaah = "0" & farsi.GetMonth(Me.date_now)
        Else
            mmaah = farsi.GetMonth(Me.date_now)
        End If
        If farsi.GetDayOfMonth(Me.date_now) < 10 Then
            rooz = "0" & farsi.GetDayOfMonth(Me.date_now)
        Else
            rooz = farsi.GetDayOfMonth(Me.date_now)
        End If
        Ir_Date.Text = farsi.GetYear(Me.date_now) & "/" & mmaah & "/" & rooz
    End Sub
    Private Sub Jaltetro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Now.Date drops the time of day, so only the calendar date is converted.
        Me.date_now = Now.Date
        shamsi()

        Me.IrDate = Ir_Date.Text
        Me.Height = 22
        Dim width As Int16 = Me.Width

        ' The 18 pixels left over hold PictureBox1.
        Ir_Date.Width = width - 18
        Ir_Date.Height = 21
        PictureBox1.Height = 20
        PictureBox1.Width = 22
        Ir_Date.BringToFront()
    End Sub

    Private Sub Jaltetro_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Me.Height = 22
        Dim width As Int16 = Me.Width
        Ir_Date.Width = width - 18
        Ir_Date.Height = 22
        PictureBox1.Height = 22
        PictureBox1.Width = 18
    End Sub

    Private Sub Ir_Date_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ir_Date.TextChanged
        If Ir_Date.Text = "" Then

        ElseIf Me.IrDate = "" Then
            Exit Sub
        Else
            Me.IrDate = Ir_Date.Text
        End If
    End Sub
    ''' <summary>
    ''' Has no separate storage; reading and writing both go straight to the Ir_Date text box.
    ''' </summary>
    Public Property IrDate() As String
        Get
            Return Ir_Date.Text
        End Get
        Set(ByVal value As String)
            Ir_Date.Text = value
        End Set
    End Property


    Private Sub Ir_Date_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Ir_Date.KeyDown
        ' Down opens date_grid the same way a click on PictureBox1 does.
        If e.KeyCode = Keys.Down Then
            Dim screen_x As Integer

            If Parent.RightToLeft = True Then
                screen_x = Parent.PointToScreen(Me.Location).X
            Else
                screen_x = Parent.PointToScreen(Me.Location).X
            End If
            Dim screen_y As Integer = Parent.PointToScreen(Me.Location).Y + Me.Height
            date_grid._x = screen_x
            date_grid._y = screen_y
            date_grid.setParent = Me
            date_grid.Show()
        End If
    End Sub
End Class
