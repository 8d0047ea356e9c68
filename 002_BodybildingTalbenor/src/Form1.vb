' Registers members in the hoviat table from a data-entry form. On save, it draws a four-digit
' code that is not yet in the table and inserts the trimmed fields with that code and the picked
' date. It then shows the code in Label8 and clears the form. The save button is enabled only
' while name, family and telephone are filled, and the code and telephone boxes accept only
' digits. The shared field value carries the drawn code from randimaiz to the save handler, and 0
' there means no usable code.
Imports System.Data.SqlClient
Imports System.Globalization

Public Class Form1
    ''' <summary>
    ''' Shared by the save handler, which opens it only around the insert and closes it on both
    ''' success and failure.
    ''' </summary>
    Dim con As New SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\Database.mdf;Integrated Security=True;User Instance=True")
    Dim value As Integer
    Public farsi As New CultureInfo("fa-ir")


    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim com As New SqlCommand

            com.Connection = con

            ' The insert names no columns, so the seven values must follow the table's column
            ' order.
            com.CommandText = "insert into  hoviat values(@name,@family,@codmaliy,@adres,@tel,@codosv,@dataosv)"
            com.Parameters.AddWithValue("@name", Trim(txt_name.Text))
            com.Parameters.AddWithValue("@family", Trim(txt_family.Text))
            com.Parameters.AddWithValue("@codmaliy", Trim(txt_cod.Text))
            com.Parameters.AddWithValue("@adres", Trim(txt_addres.Text))
            com.Parameters.AddWithValue("@tel", Trim(txt_tel.Text))
            com.Parameters.AddWithValue("@dataosv", Jaltetro1.IrDate.ToString)
            ' The code is drawn after the other parameters are set; if drawing fails, the built
            ' command is dropped unsaved.
            Call randimaiz()
            If value = 0 Then Exit Sub
            com.Parameters.AddWithValue("@codosv", Trim(value))
            Label8.Text = value
            con.Open()
            com.ExecuteNonQuery()
            con.Close()
            Button2.Enabled = True
            Button1.Enabled = True

            ' The form is cleared only after a successful insert; on an error the entries stay for
            ' another try. The success label is shown after the clearing, which hides it.
            Call empty()
            Label7.Visible = True
        Catch ex As Exception
            con.Close()
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Leaves in value a random code absent from hoviat.codosv, or 0 on any error.
    ''' </summary>
    Sub randimaiz()
        Try
            Dim com As New SqlCommand
            Dim con3 As New SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\Database.mdf;Integrated Security=True;User Instance=True")
            Dim h As Integer = 4
            Dim a As Integer
            Dim b As Integer
            ' With h = 4, a = 10^3 = 1000 and b = "1000" & "0" = 10000; Next excludes its upper
            ' bound, so codes run 1000 to 9999.
            a = 10 ^ (h - 1)
            b = Integer.Parse(a.ToString + "0")
            Dim k As New Random
            value = k.Next(a, b)
            con3.Open()
            com.Connection = con3
            com.CommandText = "select codosv from hoviat where codosv=@codosv"
            com.Parameters.AddWithValue("@codosv", CStr(value))
            Dim red3 As SqlDataReader
            red3 = com.ExecuteReader
            ' The reader must be closed before the command runs again on the same connection; the
            ' loop stops at the first code with no matching row.
            Do While (red3.HasRows = True)
                red3.Close()
                value = k.Next(a, b)
                com.Parameters.Clear()
                com.Parameters.AddWithValue("@codosv", CStr(value))
                red3 = com.ExecuteReader
            Loop
            con3.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "خطا")
            ' No checked number: Button1 does not save.
            value = 0
        End Try
    End Sub



    ''' <summary>
    ''' Emptying any of the three required boxes disables saving again; the family and telephone
    ''' handlers repeat this test.
    ''' </summary>
    Private Sub txt_name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_name.TextChanged
        If txt_name.Text <> "" And txt_family.Text <> "" And txt_tel.Text <> "" Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
    End Sub

    Private Sub txt_family_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_family.TextChanged
        If txt_name.Text <> "" And txt_family.Text <> "" And txt_tel.Text <> "" Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
    End Sub

    Private Sub txt_tel_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_tel.KeyPress
        ' Digits, Backspace and the Delete character (127) pass; any other key is swallowed.
        If Not IsNumeric(e.KeyChar) And e.KeyChar <> Convert.ToChar(Keys.Back) And e.KeyChar <> Convert.ToChar(127) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txt_tel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_tel.TextChanged
        If txt_name.Text <> "" And txt_family.Text <> "" And txt_tel.Text <> "" Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Blanking the boxes fires their TextChanged handlers, so Button1 ends disabled until the
    ''' required fields are refilled.
    ''' </summary>
    Sub empty()
        Label7.Visible = False
        value = 0
        txt_name.Text = ""
        txt_family.Text = ""
        txt_cod.Text = ""
        txt_addres.Text = ""
        txt_tel.Text = ""
        txt_name.Focus()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Also blanks the last saved code, which empty leaves on Label8.
        Call empty()
        Label8.Text = ""
    End Sub

    Private Sub txt_cod_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_cod.KeyPress
        If Not IsNumeric(e.KeyChar) And e.KeyChar <> Convert.ToChar(Keys.Back) And e.KeyChar <> Convert.ToChar(127) Then
            e.Handled = True
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Switches keyboard input to Persian (Iran) when the form opens.
        InputLanguage.CurrentInputLanguage = InputLanguage.FromCulture(farsi)
    End Sub
End Class
