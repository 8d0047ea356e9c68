Imports System.Globalization
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Raises a control's protected On... event methods, as Windows does for a click or a key.
''' </summary>
Module WinFormsHelpers
    Public Sub Raise(ByVal target As Control, ByVal onMethod As String, ByVal e As EventArgs)
        target.GetType().GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

    Public Function KeyPressHandled(ByVal box As TextBox, ByVal key As Char) As Boolean
        Dim e As New KeyPressEventArgs(key)
        Raise(box, "OnKeyPress", e)
        Return e.Handled
    End Function

    Public Function PersianToday() As String
        Dim pc As New PersianCalendar()
        Return String.Format("{0}/{1:00}/{2:00}", pc.GetYear(Now), pc.GetMonth(Now), pc.GetDayOfMonth(Now))
    End Function
End Module
