' Test helper (tests only, not the program): answers the program's modal boxes in turn. A WinForms Timer looks for
' the newest modal form (Mono's MessageBoxForm of MsgBox, a common dialog's form, a form shown by ShowDialog) each
' time another comes on top (so a form is answered again after a box it opened is closed), notes
' its text in Shown (the message of a MsgBox, else the form's caption) and hands it the next answer: a button text
' ("Yes", "No", "OK", "Cancel", …) that is PerformClicked, or an Action(Of Form) such as Folder(path) for a
' FolderBrowserDialog. A box that finds no answer left gets its last button, noted as "unexpected: " & text.
' Use:  Using a As New MsgBoxAnswer("Yes", "OK") : f.ButtonInit.PerformClick() : End Using
Imports System.Reflection
Imports System.Windows.Forms

Public Class MsgBoxAnswer
    Implements IDisposable

    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly Answers As Queue(Of Object)
    Private Last As Form
    Private WithEvents Ticker As New Timer With {.Interval = 50, .Enabled = True}
    Private Const Any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Sub New(ParamArray answers() As Object)
        Me.Answers = New Queue(Of Object)(answers)
    End Sub

    ' Answers a FolderBrowserDialog: the folder is chosen and OK clicked.
    Shared Function Folder(path As String) As Action(Of Form)
        Return Sub(f)
                   CType(f.GetType().GetField("owner", Any).GetValue(f), FolderBrowserDialog).SelectedPath = path
                   Click(f, "OK")
               End Sub
    End Function

    ' Clicks the button with this text (posted, so that a box it opens is answered on a later tick).
    Shared Sub Click(f As Form, text As String)
        Dim b = Buttons(f).Last(Function(x) text Is Nothing OrElse x.Text.Replace("&", "") = text)
        f.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick))
    End Sub

    Private Shared Function Buttons(c As Control) As IEnumerable(Of Button)
        Return c.Controls.OfType(Of Button)().Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf Buttons))
    End Function

    Private Sub OnTick(sender As Object, e As EventArgs) Handles Ticker.Tick
        Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
        If f Is Nothing OrElse f Is Last Then Exit Sub
        Last = f
        Dim msg = f.GetType().GetField("msgbox_text", Any)
        Dim text = If(msg Is Nothing, f.Text, CStr(msg.GetValue(f)))
        If Answers.Count = 0 Then
            Shown.Add("unexpected: " & text)
            Click(f, Nothing)
            Exit Sub
        End If
        Shown.Add(text)
        Dim a = Answers.Dequeue()
        If TypeOf a Is String Then Click(f, CStr(a)) Else CType(a, Action(Of Form))(f)
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub
End Class
