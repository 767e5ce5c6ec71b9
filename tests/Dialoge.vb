Imports System.Reflection

''' <summary>
''' Beantwortet die MsgBox- und InputBox-Fragen, die ein Formular im Test stellt: ein Timer sieht
''' Monos MessageBox als Formular in Application.OpenForms, liest den Text und drückt den Knopf
''' der nächsten Antwort (sonst den ersten). Texte hält alle gesehenen Meldungen.
''' </summary>
Public Class Dialoge
    Implements IDisposable

    Public ReadOnly Texte As New List(Of String)
    Private ReadOnly antworten As Queue(Of String)
    Private WithEvents uhr As New Timer With {.Interval = 50}
    Private ReadOnly erledigt As New HashSet(Of Form)

    ''' <param name="antwort">Knopftexte (Yes, No, OK, Cancel) oder bei einer InputBox die Eingabe</param>
    Public Sub New(ParamArray antwort() As String)
        antworten = New Queue(Of String)(antwort)
        uhr.Start()
    End Sub

    Private Sub uhr_Tick(sender As Object, e As EventArgs) Handles uhr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If erledigt.Contains(f) OrElse Not f.Visible Then Continue For
            Dim antwort As String = If(antworten.Count > 0, antworten.Peek, "")
            If f.GetType.Name = "MessageBoxForm" Then
                erledigt.Add(f)
                Texte.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                Dim knoepfe = f.Controls.OfType(Of Button).ToList
                Dim knopf = knoepfe.FirstOrDefault(Function(b) b.Text.Replace("&", "") = antwort)
                If knopf IsNot Nothing Then antworten.Dequeue() Else knopf = knoepfe.First
                knopf.PerformClick()
            ElseIf f.GetType.Name = "VBInputBox" OrElse (f.GetType Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox).Any) Then
                erledigt.Add(f)
                Texte.Add(f.Controls.OfType(Of Label).First.Text)
                If antworten.Count > 0 Then antworten.Dequeue()
                f.Controls.OfType(Of TextBox).First.Text = antwort
                If f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick() Else f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "OK").PerformClick()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        uhr.Stop()
        uhr.Dispose()
    End Sub
End Class
