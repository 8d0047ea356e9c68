Imports Bodybilding_Talbenor
Imports Mono.Data.Sqlite

''' <summary>
''' Each test gets a new instance, and the constructor points |DataDirectory| at a new temporary
''' folder before the form is built. Any connection the form opens through that setting therefore
''' resolves to its own Database.mdf, and no test sees rows another test saved.
''' </summary>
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
        ' The form is disposed first, then the whole temporary folder is deleted recursively,
        ' database file included.
        IO.Directory.Delete(_dataDirectory, True)
    End Sub

    ''' <summary>
    ''' Opens the same Database.mdf with SQLite directly, so tests can seed it and read it back
    ''' without going through the form.
    ''' </summary>
    Private Function OpenDatabase() As SqliteConnection
        Dim con As New SqliteConnection("Data Source=" & IO.Path.Combine(_dataDirectory, "Database.mdf"))
        con.Open()
        Return con
    End Function

    ''' <summary>
    ''' Makes the database as the first save would, then runs more SQL on it.
    ''' </summary>
    Private Sub Prepare(ByVal sql As String)
        Using con As SqliteConnection = OpenDatabase()
            ' Opening the file here creates it, so a later save through the form finds the file
            ' already present and skips Database.sql. The schema script is therefore run here,
            ' ahead of the extra SQL.
            Using com As New SqliteCommand(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database.sql")) & sql, con)
                com.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' SQLite returns integer results as Long, which is why a count is compared with 1L, and
    ''' group_concat returns text.
    ''' </summary>
    Private Function Scalar(ByVal sql As String) As Object
        Using con As SqliteConnection = OpenDatabase()
            Using com As New SqliteCommand(sql, con)
                Return com.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Clicks Button1 and closes the error message boxes it shows; gives how many there were.
    ''' </summary>
    Private Function SaveClosingMessages() As Integer
        Dim messages As Integer = 0
        ' A Windows Forms timer ticks only while a message loop runs, here the modal loop of any
        ' message box the click opens. Each tick closes the newest open form other than the main
        ' one and counts it, so PerformClick returns once every box is gone.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim box As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f IsNot _form)
                                       If box IsNot Nothing Then
                                           messages += 1
                                           box.Close()
                                       End If
                                   End Sub
            timer.Start()
            _form.Button1.PerformClick()
        End Using
        Return messages
    End Function

    Private Sub Fill(ByVal name As String, ByVal family As String, ByVal tel As String)
        _form.txt_name.Text = name
        _form.txt_family.Text = family
        ' Only name, family and phone vary between tests; the code and address are fixed.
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
        ' The apostrophe in the second family name checks that the text reaches the table
        ' unchanged.
        Fill("Ali", "Rezaei", "09120000001")
        _form.Button1.PerformClick()
        Fill("Sara", "O'Brien", "09120000002")
        _form.Button1.PerformClick()

        Dim rows As New List(Of String())
        Using con As SqliteConnection = OpenDatabase()
            Using com As New SqliteCommand("select name, family, tel, codosv, dataosv from hoviat", con), reader = com.ExecuteReader()
                While reader.Read()
                    rows.Add({reader.GetString(0), reader.GetString(1), reader.GetString(2), reader.GetString(3), reader.GetString(4)})
                End While
            End Using
        End Using
        Assert.Equal(2, rows.Count)
        Assert.Equal({"Sara", "O'Brien", "09120000002"}, rows(1).Take(3))
        ' A four-digit number with a non-zero first digit, so from 1000 to 9999.
        Assert.Matches("^[1-9][0-9]{3}$", rows(0)(3))
        Assert.NotEqual(rows(0)(3), rows(1)(3))
        Assert.Equal(PersianToday(), rows(1)(4))
        Assert.Equal(rows(1)(3), _form.Label8.Text)
        ' After a successful save, every input box is empty again.
        Assert.Equal("", _form.txt_name.Text & _form.txt_family.Text & _form.txt_cod.Text & _form.txt_addres.Text & _form.txt_tel.Text)
    End Sub

    <Fact>
    Public Sub Button1_DrawsAgainUntilTheNumberIsUnused()
        ' Every number but the ten multiples of 900 is taken.
        Prepare("WITH RECURSIVE n(v) AS (SELECT 1000 UNION ALL SELECT v + 1 FROM n WHERE v < 9999) INSERT INTO hoviat (codosv) SELECT v FROM n WHERE v % 900 <> 0;")
        ' With 1000 to 9999 seeded except 1800, 2700 and the other multiples of 900 up to 9900, a
        ' draw can only succeed on one of those ten values. The two checks below require that the
        ' label shows one of them and that it is the only such row in the table.
        Fill("Ali", "Rezaei", "09120000001")
        _form.Button1.PerformClick()
        Assert.Equal(0, CInt(_form.Label8.Text) Mod 900)
        Assert.Equal(_form.Label8.Text, Scalar("select group_concat(codosv) from hoviat where codosv % 900 = 0"))
    End Sub

    <Fact>
    Public Sub Button1_SavesAgainAfterARefusedSave()
        ' The trigger aborts any insert whose phone is '0', which makes the first save fail inside
        ' the database.
        Prepare("CREATE TRIGGER refuse BEFORE INSERT ON hoviat WHEN NEW.tel = '0' BEGIN SELECT RAISE(ABORT, 'refused'); END;")
        Fill("Ali", "Rezaei", "0")
        Assert.Equal(1, SaveClosingMessages())
        ' A refused save leaves the typed values in place, so the user can correct them and save
        ' again.
        Assert.Equal("Ali", _form.txt_name.Text)
        _form.txt_tel.Text = "09120000001"
        Assert.Equal(0, SaveClosingMessages())
        ' Only the second attempt stored a row.
        Assert.Equal(1L, Scalar("select count(*) from hoviat"))
    End Sub

    <Fact>
    Public Sub Button1_IsEnabledOnlyWithNameFamilyAndPhone()
        ' The save button is enabled only while name, family and phone all hold text; each change
        ' is checked separately.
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
            ' Handled = True means the key is dropped. Letters are dropped, while digits and
            ' Backspace pass.
            Assert.True(KeyPressHandled(box, "a"c))
            Assert.False(KeyPressHandled(box, "7"c))
            Assert.False(KeyPressHandled(box, ChrW(Keys.Back)))
        Next
    End Sub

    <Fact>
    Public Sub Button2_EmptiesTheFormAndTheNumber()
        Fill("Ali", "Rezaei", "0912")
        ' The number label is set by hand, so the clear button is seen emptying it too.
        _form.Label8.Text = "1234"
        _form.Button2.PerformClick()
        Assert.Equal("", _form.Label8.Text & _form.txt_name.Text & _form.txt_family.Text & _form.txt_tel.Text)
        Assert.False(_form.Button1.Enabled)
    End Sub
End Class
