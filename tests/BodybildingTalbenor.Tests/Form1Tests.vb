Imports Bodybilding_Talbenor
Imports Mono.Data.Sqlite

Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly _dataDirectory As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly _form As Form1

    Public Sub New()
        IO.Directory.CreateDirectory(_dataDirectory)
        AppDomain.CurrentDomain.SetData("DataDirectory", _dataDirectory)
        _form = New Form1()
        _form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Dispose()
        IO.Directory.Delete(_dataDirectory, True)
    End Sub

    Private Sub Fill(ByVal name As String, ByVal family As String, ByVal tel As String)
        _form.txt_name.Text = name
        _form.txt_family.Text = family
        _form.txt_cod.Text = "0012345678"
        _form.txt_addres.Text = "Tehran"
        _form.txt_tel.Text = tel
    End Sub

    <Fact>
    Public Sub Start_ShowsTodaysPersianJoinDate()
        Assert.Equal(PersianToday(), _form.Jaltetro1.IrDate)
    End Sub

    <Fact>
    Public Sub Button1_StoresEachMemberWithANewFourDigitNumber()
        Fill("Ali", "Rezaei", "09120000001")
        _form.Button1.PerformClick()
        Fill("Sara", "O'Brien", "09120000002")
        _form.Button1.PerformClick()

        Dim rows As New List(Of String())
        Using con As New SqliteConnection("Data Source=" & IO.Path.Combine(_dataDirectory, "Database.mdf"))
            con.Open()
            Using com As New SqliteCommand("select name, family, tel, codosv, dataosv from hoviat", con), reader = com.ExecuteReader()
                While reader.Read()
                    rows.Add({reader.GetString(0), reader.GetString(1), reader.GetString(2), reader.GetString(3), reader.GetString(4)})
                End While
            End Using
        End Using
        Assert.Equal(2, rows.Count)
        Assert.Equal({"Sara", "O'Brien", "09120000002"}, rows(1).Take(3))
        Assert.Matches("^[1-9][0-9]{3}$", rows(0)(3))
        Assert.NotEqual(rows(0)(3), rows(1)(3))
        Assert.Equal(PersianToday(), rows(1)(4))
        Assert.Equal(rows(1)(3), _form.Label8.Text)
        Assert.Equal("", _form.txt_name.Text & _form.txt_family.Text & _form.txt_cod.Text & _form.txt_addres.Text & _form.txt_tel.Text)
    End Sub

    <Fact>
    Public Sub Button1_IsEnabledOnlyWithNameFamilyAndPhone()
        Fill("Ali", "Rezaei", "")
        Assert.False(_form.Button1.Enabled)
        _form.txt_tel.Text = "0912"
        Assert.True(_form.Button1.Enabled)
        _form.txt_name.Text = ""
        Assert.False(_form.Button1.Enabled)
    End Sub

    <Fact>
    Public Sub PhoneAndCodeBoxes_TakeDigitsOnly()
        For Each box As TextBox In {_form.txt_tel, _form.txt_cod}
            Assert.True(KeyPressHandled(box, "a"c))
            Assert.False(KeyPressHandled(box, "7"c))
            Assert.False(KeyPressHandled(box, ChrW(Keys.Back)))
        Next
    End Sub

    <Fact>
    Public Sub Button2_EmptiesTheFormAndTheNumber()
        Fill("Ali", "Rezaei", "0912")
        _form.Label8.Text = "1234"
        _form.Button2.PerformClick()
        Assert.Equal("", _form.Label8.Text & _form.txt_name.Text & _form.txt_family.Text & _form.txt_tel.Text)
        Assert.False(_form.Button1.Enabled)
    End Sub
End Class
