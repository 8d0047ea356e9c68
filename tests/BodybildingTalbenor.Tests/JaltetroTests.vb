Imports System.Globalization
Imports jaltetro.IrDate

''' <summary>
''' A Jaltetro box is hosted on a shown form, and its popup is opened by raising the picture box's
''' click. Dispose closes every form still open, including popups and the About box, so the Single
''' lookups in later tests find exactly one.
''' </summary>
Public Class JaltetroTests
    Implements IDisposable

    Private ReadOnly _host As New Form()
    Private ReadOnly _box As New Global.jaltetro.IrDate.Jaltetro()
    Private ReadOnly _pc As New PersianCalendar()

    Public Sub New()
        _host.Controls.Add(_box)
        _host.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The list is copied first because closing a form removes it from OpenForms during the
        ' loop.
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            open.Close()
        Next
        _host.Dispose()
    End Sub

    Private Function OpenPopup() As date_grid
        Raise(_box.PictureBox1, "OnClick", EventArgs.Empty)
        Return Application.OpenForms.OfType(Of date_grid)().Single()
    End Function

    Private Shared Function DaysShown(ByVal popup As date_grid) As List(Of Integer)
        ' Cells are read row by row, left to right, keeping only values above zero. The result is
        ' the days in grid order, which lets 1..n be compared in sequence.
        Return popup.DataGridView2.Rows.Cast(Of DataGridViewRow)().SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)()) _
            .Where(Function(c) Val(c.Value) > 0).Select(Function(c) CInt(c.Value)).ToList()
    End Function

    <Fact>
    Public Sub Box_ShowsTodayAndKeepsIrDateAndHeight()
        Assert.Equal(PersianToday(), _box.IrDate)
        _box.IrDate = "1400/07/01"
        Assert.Equal("1400/07/01", _box.Ir_Date.Text)
        _box.Height = 40
        ' The box keeps a height of 22 whatever is set.
        Assert.Equal(22, _box.Height)
    End Sub

    <Fact>
    Public Sub Popup_LaysOutTheCurrentMonthSaturdayFirst()
        Dim popup As date_grid = OpenPopup()
        Dim firstDay As Date = _pc.ToDateTime(_pc.GetYear(Now), _pc.GetMonth(Now), 1, 0, 0, 0, 0)

        Assert.Equal(Enumerable.Range(1, _pc.GetDaysInMonth(_pc.GetYear(Now), _pc.GetMonth(Now))), DaysShown(popup))
        ' Shifting DayOfWeek by one modulo 7 makes Saturday column 0. For example, a month
        ' starting on a Wednesday (3) puts day 1 in column 4 of row 0.
        Assert.Equal(1, popup.DataGridView2(((firstDay.DayOfWeek + 1) Mod 7), 0).Value)
        Assert.Equal(_pc.GetDayOfMonth(Now), popup.DataGridView2.CurrentCell.Value)
        Assert.Equal(CStr(_pc.GetYear(Now)), popup.TextBox1.Text)
        ' The weekday name uses the same Saturday-first index.
        Assert.StartsWith("امروز :  " & popup.ROZ((Now.DayOfWeek + 1) Mod 7) & " " & popup.add_to_harf(_pc.GetDayOfMonth(Now)), popup.Label2.Text)
    End Sub

    <Fact>
    Public Sub Popup_ButtonsMoveAMonthAndWrapTheYear()
        Dim popup As date_grid = OpenPopup()
        Dim year As Integer = _pc.GetYear(Now)
        ' This makes 13 minus the month clicks. From month 5 that is 8 clicks, which lands on the
        ' first month of next year, with 31 days.
        For i As Integer = _pc.GetMonth(Now) To 12
            popup.Button1.PerformClick()
        Next
        Assert.Equal({CStr(year + 1), "فروردین"}, {popup.TextBox1.Text, popup.TextBox2.Text})
        Assert.Equal(31, DaysShown(popup).Count)
        popup.Button2.PerformClick()
        Assert.Equal({CStr(year), "اسفند"}, {popup.TextBox1.Text, popup.TextBox2.Text})
        ' Stepping back gives the last month of this year, 29 or 30 days depending on the leap
        ' year.
        Assert.Equal(_pc.GetDaysInMonth(year, 12), DaysShown(popup).Count)
        Raise(popup, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        Assert.True(popup.IsDisposed)
    End Sub

    <Fact>
    Public Sub Popup_MonthsKeepTheirLengthsUnderADayFirstCulture()
        Dim culture As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' en-GB reads dates day first. Twelve steps forward and then twelve back compare every
        ' month shown with PersianCalendar's own length, and shown follows the expected month.
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")
        Try
            Dim popup As date_grid = OpenPopup()
            Dim shown As Date = Now
            For Each stepButton As Button In {popup.Button1, popup.Button2}
                For i As Integer = 1 To 12
                    stepButton.PerformClick()
                    shown = _pc.AddMonths(shown, If(stepButton Is popup.Button1, 1, -1))
                    Assert.Equal(_pc.GetDaysInMonth(_pc.GetYear(shown), _pc.GetMonth(shown)), DaysShown(popup).Count)
                Next
            Next
        Finally
            ' The thread's culture is restored even if an assertion fails, so later tests run
            ' under the original culture.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub Popup_DayClickWritesTheDateAndCloses()
        Dim popup As date_grid = OpenPopup()
        ' Stepping back one month first means the written date must carry the previous month and
        ' its year.
        popup.Button2.PerformClick()
        Dim fifth As DataGridViewCell = popup.DataGridView2.Rows.Cast(Of DataGridViewRow)().SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)()).First(Function(c) Val(c.Value) = 5)
        popup.DataGridView2.CurrentCell = fifth
        Raise(popup.DataGridView2, "OnClick", EventArgs.Empty)

        Dim shown As Date = _pc.AddMonths(Now, -1)
        ' The expected text pads the month to two digits, for example 1402/03/05.
        Assert.Equal(String.Format("{0}/{1:00}/05", _pc.GetYear(shown), _pc.GetMonth(shown)), _box.IrDate)
        Assert.True(popup.IsDisposed)
    End Sub

    <Fact>
    Public Sub Miladi_GivesTheGregorianDate()
        Dim popup As date_grid = OpenPopup()
        ' MILADI is private, so it is found and called through reflection.
        Dim miladi = GetType(date_grid).GetMethod("MILADI", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.Equal(New Date(2021, 3, 21), CDate(miladi.Invoke(popup, {"1400/1/1"})))
        ' 1399/1/1 is 20 March 2020, so a two-digit year 99 is read as 1399.
        Assert.Equal(New Date(2020, 3, 20), CDate(miladi.Invoke(popup, {"99/1/1"})))
    End Sub

    <Fact>
    Public Sub AboutBox_OpensFromTheLabelAndClosesOnEscape()
        Dim popup As date_grid = OpenPopup()
        Raise(popup.Label4, "OnClick", EventArgs.Empty)
        Dim about As About_us = Application.OpenForms.OfType(Of About_us)().Single()
        Raise(about, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        Assert.True(about.IsDisposed)
    End Sub
End Class
