Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Answers the program's message boxes while a test runs on the UI thread, and keeps what each one said
''' (title and text). Mono's message box keeps its text in the field msgbox_text.
''' </summary>
Public Class MessageBoxes
  Implements IDisposable

  Public ReadOnly Shown As New List(Of String)
  Public Property Answer As DialogResult
  Private WithEvents mTimer As New Timer With {.Interval = 100}

  Public Sub New(ByVal answer As DialogResult)
    Me.Answer = answer
    mTimer.Start()
  End Sub

  Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
    For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
      Dim text As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
      If text IsNot Nothing AndAlso box.Visible AndAlso box.DialogResult = DialogResult.None Then
        Shown.Add(box.Text & ": " & CStr(text.GetValue(box)))
        box.DialogResult = Answer
      End If
    Next
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    mTimer.Dispose()
  End Sub
End Class
