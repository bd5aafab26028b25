Imports System.Reflection

''' <summary>
''' The test's own hand on the program's modal windows: it closes each message box and list window
''' that opens while it is alive, answering Yes where it asks, and keeps what they showed.
''' </summary>
Friend NotInheritable Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Lists As New List(Of String())
    Private WithEvents closer As New Timer With {.Interval = 20, .Enabled = True}

    Private Sub CloseModalWindows(ByVal sender As Object, ByVal e As EventArgs) Handles closer.Tick
        For Each window As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            Dim messageText As FieldInfo = window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If messageText IsNot Nothing Then
                Messages.Add(CStr(messageText.GetValue(window)))
            Else
                Lists.Add(window.Controls.OfType(Of ListBox)().Single().Items.Cast(Of Object)().Select(Function(item) item.ToString()).ToArray())
            End If
            window.DialogResult = DialogResult.Yes
        Next
    End Sub

    ''' <summary>Runs the message loop until the condition holds.</summary>
    Public Shared Sub PumpUntil(ByVal condition As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddSeconds(20)
        Do Until condition()
            Assert.True(Date.Now < deadline, "timed out waiting for the form")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
    End Sub

End Class
