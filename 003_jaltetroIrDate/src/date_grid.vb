' Shows a pop-up month grid of the Persian (Solar Hijri) calendar and writes the picked day back
' to the parent form as a year/month/day string. Load reads today's date into the shared fields
' yp, mp, dp, dayinmonth, day_now and week_day, and the two buttons step mp and yp to another
' month and recompute the same fields. All three then call fill_grid, which lays out the days from
' those fields. Cell entry records the row and column, and click or Enter turns that cell into the
' date text. setParent must be set before a day is picked, because the click writes through
' parent_1.
Imports System.Globalization
Public Class date_grid

    Dim date_now As DateTime
    Dim mfirst As DateTime
    Dim int_day As Integer
    Dim dayinmonth As Integer
    Dim week_day As Integer
    Dim day_now As Integer
    Dim row_in As Integer
    Dim cell_in As Integer
    Public day_of_ch As Integer
    ''' <summary>
    ''' The form that receives the picked date in its Ir_Date text box; it is set through setParent.
    ''' </summary>
    Dim parent_1 As Jaltetro
    Dim mp As Integer
    Dim yp As Integer
    Dim dp As Integer
    ''' <summary>
    ''' Requested screen position; Load clamps _x to 0..800 and moves _y up by 172 when it is over
    ''' 610.
    ''' </summary>
    Public _x As Integer
    Public _y As Integer
    Dim nn As Integer
    Dim BOL_SHOW As Boolean

    ''' <summary>
    ''' Works out the Saturday-first column of the month's first day by stepping date_now back
    ''' day_now - 1 days to day 1, then mapping .NET DayOfWeek (Sunday=0 … Saturday=6) so that
    ''' Saturday becomes 0 and every other day shifts up by one (Sunday 1 … Friday 6).
    ''' </summary>
    Private Sub date_grid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _x > 800 Then
            _x = 800
        End If
        If _x < 0 Then
            _x = 0
        End If
        If _y > 610 Then
            _y = _y - 172
        End If
        Me.Location = New Point(_x, _y)
        date_now = Now.Date
        Dim str_month() As String = {"فروردین", "اردیبهشت", "خرداد", "تیر", "مرداد", _
        "شهریور", "مهر", "آبان", "آذر", "دی", "بهمن", "اسفند"}
        Dim pc As New PersianCalendar
        yp = pc.GetYear(date_now)
        mp = pc.GetMonth(date_now)
        dp = pc.GetDayOfMonth(date_now)
        dayinmonth = pc.GetDaysInMonth(yp, mp, PersianCalendar.PersianEra)
        day_now = pc.GetDayOfMonth(date_now)
        ' Today's weekday, mapped the same way below so that it indexes ROZ for the caption.
        Dim m As Integer = pc.GetDayOfWeek(date_now)
        date_now = DateAdd(DateInterval.Day, -(day_now - 1), date_now)
        week_day = pc.GetDayOfWeek(date_now)
        If week_day = DayOfWeek.Saturday Then
            week_day = 0
        Else
            week_day += 1
        End If
        If m = DayOfWeek.Saturday Then
            m = 0
        Else
            m += 1
        End If
        Label2.Text = "امروز :  " & ROZ(m) & " " & add_to_harf(dp) & " " & str_month(mp - 1)
        TextBox1.Text = yp
        TextBox2.Text = str_month(mp - 1)
        Call fill_grid()
    End Sub

    ''' <summary>
    ''' Converts a Persian "y/m/d" string to a Gregorian DateTime, first expanding short years ("85"
    ''' becomes "1385", "385" becomes "1385"). It stores the first ten characters of the date's
    ''' string form in mfirst and returns that value, and the callers assign it back to mfirst.
    ''' </summary>
    Private Function MILADI(ByVal date1 As String) As String

        Dim p As New PersianCalendar
        Dim date_parts As Object = Split(date1, "/")
        If date_parts(0).ToString.Length < 4 Then
            If date_parts(0).ToString.Length = 3 Then
                date_parts(0) = "1" & date_parts(0)
            End If
            If date_parts(0).ToString.Length = 2 Then
                date_parts(0) = "13" & date_parts(0)
            End If
        End If
        Dim y As Integer = date_parts(0)
        Dim m As Integer = date_parts(1)
        Dim d As Integer = date_parts(2)
        mfirst = Mid(p.ToDateTime(y, m, d, 0, 0, 0, 0, PersianCalendar.PersianEra), 1, 10)
        Return mfirst
    End Function
    ''' <summary>
    ''' Rebuilds the grid from week_day, dayinmonth and day_now: it blanks every cell, trims the
    ''' rows to one, and then adds four or five rows so that there are five or six week rows.
    ''' </summary>
    Private Sub fill_grid()
        Dim i As Integer
        Dim j As Integer
        For i = 0 To DataGridView2.RowCount - 1
            For j = 0 To 6
                Try
                    DataGridView2.Rows(i).Cells(j).Value = ""
                Catch ex As Exception
                End Try
            Next
        Next
        Dim b As Integer
        ' Removes one row fewer than RowCount, so exactly one row is left before the rows below
        ' are added; the first time there is none yet.
        For b = 0 To DataGridView2.RowCount - 2
            Try
                DataGridView2.Rows.RemoveAt(0)
            Catch ex As Exception

            End Try
        Next
        If DataGridView2.RowCount = 0 Then DataGridView2.Rows.Add()
        Dim k As Integer = 0
        Dim start_col As Integer = week_day
        Dim df As Integer
        Dim dl As Integer
        ' Five rows are enough when the days spill over at most four rows after the first. For
        ' example, a start column of 4 with 31 days gives 3 days in row one, then 28 days in four
        ' more rows. A start of 5 with 30 days or a start of 6 with 29 days also fits, but a start
        ' of 5 with 31 days needs six rows.
        If start_col <= 4 Then
            For df = 0 To 3
                DataGridView2.Rows.Add()
            Next
            Me.Height = 150
            DataGridView2.Height = 148
            Label4.Location = New Point(5, 134)
            Label2.Location = New Point(60, 134)
        ElseIf start_col <= 5 And dayinmonth <= 30 Then
            For df = 0 To 3
                DataGridView2.Rows.Add()
            Next
            Me.Height = 150
            DataGridView2.Height = 148
            Label4.Location = New Point(5, 134)
            Label2.Location = New Point(60, 134)
        ElseIf start_col <= 6 And dayinmonth = 29 Then
            For df = 0 To 3
                DataGridView2.Rows.Add()
            Next
            Me.Height = 150
            DataGridView2.Height = 148
            Label4.Location = New Point(5, 134)
            Label2.Location = New Point(60, 134)
        Else
            For df = 0 To 4
                DataGridView2.Rows.Add()
            Next
            Me.Height = 168
            DataGridView2.Height = 166
            Label4.Location = New Point(5, 150)
            Label2.Location = New Point(60, 150)
        End If
        ' k counts days across the rows. Only the first row starts at start_col, and filling stops
        ' once k reaches dayinmonth.
        For dl = 0 To 5
            For i = start_col To 6
                k += 1
                DataGridView2.Rows(dl).Cells(i).Value = k
                ' Selects the cell whose number equals day_now, which only Load sets.
                If k = day_now Then
                    DataGridView2.CurrentCell = DataGridView2(i, dl)
                End If
                If k >= dayinmonth Then
                    Exit For
                End If
            Next
            start_col = 0
            If k >= dayinmonth Then
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves to the next month, wrapping month 12 to month 1 of the next year. It then reads the
    ''' year, month and weekday back from the Gregorian date of day 1 and refills the grid.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If mp = 12 Then
            mp = 1
            yp += 1
        Else
            mp += 1
        End If
        Dim str_month() As String = {"فروردین", "اردیبهشت", "خرداد", "تیر", "مرداد", _
         "شهریور", "مهر", "آبان", "آذر", "دی", "بهمن", "اسفند"}
        Dim pc As New PersianCalendar
        dayinmonth = pc.GetDaysInMonth(yp, mp, PersianCalendar.PersianEra)
        mfirst = MILADI(yp & "/" & mp & "/1")
        yp = pc.GetYear(mfirst)
        mp = pc.GetMonth(mfirst)
        dp = pc.GetDayOfMonth(mfirst)
        ' Same Saturday-first mapping as in Load, applied to the Gregorian weekday of day 1.
        week_day = mfirst.DayOfWeek
        If week_day = DayOfWeek.Saturday Then
            week_day = 0
        Else
            week_day += 1
        End If
        TextBox1.Text = yp
        TextBox2.Text = str_month(mp - 1)
        Call fill_grid()
        DataGridView2.Focus()
    End Sub

    ''' <summary>
    ''' Moves to the previous month, wrapping month 1 to month 12 of the year before; otherwise it
    ''' follows the same steps as Button1_Click.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If mp = 1 Then
            mp = 12
            yp -= 1
        Else
            mp -= 1
        End If
        Dim str_month() As String = {"فروردین", "اردیبهشت", "خرداد", "تیر", "مرداد", _
         "شهریور", "مهر", "آبان", "آذر", "دی", "بهمن", "اسفند"}
        Dim pc As New PersianCalendar
        dayinmonth = pc.GetDaysInMonth(yp, mp, PersianCalendar.PersianEra)
        mfirst = MILADI(yp & "/" & mp & "/1")
        yp = pc.GetYear(mfirst)
        mp = pc.GetMonth(mfirst)
        dp = pc.GetDayOfMonth(mfirst)
        week_day = mfirst.DayOfWeek
        If week_day = DayOfWeek.Saturday Then
            week_day = 0
        Else
            week_day += 1
        End If
        TextBox1.Text = yp
        TextBox2.Text = str_month(mp - 1)
        Call fill_grid()
        DataGridView2.Focus()
    End Sub
    ''' <summary>
    ''' Returns the Persian ordinal word for a day number from 1 to 31; any other value falls
    ''' outside the array and throws.
    ''' </summary>
    Public Overloads Function add_to_harf(ByVal adad As Integer)
        Dim month() = New String() {"اول", "دوم", "سوم", "چهارم", "پنجم", "ششم", "هفتم", "هشتم", "نهم", "دهم", "یازدهم", _
           "دوازدهم", "سیزدهم", "چهاردهم", "پانزدهم", "شانزدهم", "هفدهم", "هجدهم", "نوزدهم", "بیستم", "بیست ویکم", "بیست و دوم", _
           "بیست و سوم", "بیست و چهارم", "بیست و پنجم", "بیست و ششم", "بیست و هفتم", "بیست و هشتم", "بیست و نهم", "سی ام", "سی و یکم"}
        Return month(adad - 1)
    End Function

    ''' <summary>
    ''' Records the entered cell for the click handler. Val turns an empty cell into 0.
    ''' </summary>
    Private Sub DataGridView2_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellEnter
        row_in = e.RowIndex
        cell_in = e.ColumnIndex
        day_of_ch = Val(DataGridView2.Rows(row_in).Cells(cell_in).Value)
    End Sub
    ''' <summary>
    ''' Index 0 is Saturday, which matches the week_day and column order used by the grid.
    ''' </summary>
    Public Overloads Function ROZ(ByVal ADAD As Int16)
        Dim ROZ_HAFTE() = New String() {"شنبه", "یکشنبه", "دوشنبه", "سه شنبه", "چهار شنبه", "پنج شنبه", "جمعه"}
        Return ROZ_HAFTE(ADAD)
    End Function

    ''' <summary>
    ''' Zero-pads the day and month, so year 1402, month 7 and day 5 become "1402/07/05". It writes
    ''' that text to the parent and closes the form. An empty cell gives 0 and is ignored.
    ''' </summary>
    Private Sub DataGridView2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.Click
        Dim str_date As String
        str_date = Val(DataGridView2.Rows(row_in).Cells(cell_in).Value)
        If str_date = 0 Then
            Exit Sub
        Else
            Dim mah As String
            If CInt(str_date) < 10 Then
                str_date = "0" & str_date
            End If
            If mp < 10 Then
                mah = "0" & mp
            Else
                mah = mp
            End If
            parent_1.Ir_Date.Text = yp & "/" & mah & "/" & str_date
            Me.Close()
        End If
    End Sub
    Public Property setParent() As Jaltetro
        Get
            Return parent_1
        End Get
        Set(ByVal t As Jaltetro)
            parent_1 = t
        End Set
    End Property
    Private Sub date_grid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Enter selects the current cell exactly as a mouse click does.
    ''' </summary>
    Private Sub DataGridView2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView2.KeyDown
        If e.KeyCode = Keys.Enter Then
            DataGridView2_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Opens About_us with this form as its parent.
    ''' </summary>
    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        BOL_SHOW = True
        About_us.setParent = Me
        About_us.Show()
    End Sub

    ''' <summary>
    ''' Shows seven label texts in turn, with nn cycling from 0 to 6 and wrapping back to 0.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If nn = 0 Then
            Label4.Text = "روی"
        End If
        If nn = 1 Then
            Label4.Text = "این متن"
        End If
        If nn = 2 Then
            Label4.Text = "کلیک کنید"
        End If
        If nn = 3 Then
            Label4.Text = " گروه "
        End If
        If nn = 4 Then
            Label4.Text = "برنامه"
        End If
        If nn = 5 Then
            Label4.Text = "نویسی"
        End If
        If nn = 6 Then
            Label4.Text = "نمونه"
        End If
        nn += 1
        If nn = 7 Then
            nn = 0
        End If
    End Sub

    ''' <summary>
    ''' Closes the pop-up when it loses activation, unless giving focus to About_us succeeds.
    ''' </summary>
    Private Sub date_grid_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate

        If Not About_us.Focus Then
            Me.Close()
        End If

    End Sub
End Class
