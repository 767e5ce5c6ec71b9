''' <summary>
''' Formular-Hilfen, die Comm, Customizing und Verwaltung gemeinsam haben (in 007 und 009 verlinkt).
''' </summary>
Module ganzGlobalForms

    Public Sub dgvUeberSetz(ByRef dgv As DataGridView, ByVal zusatz As String)
        Dim ressource As New System.Resources.ResourceManager(zusatz + ".ZENVATO.ObsaNor.Datenfelder", GetType(Form1).Assembly)
        Dim i As Int32

        For i = 0 To dgv.Columns.Count - 1
            ' Resource keys must be the lowercased column names.
            dgv.Columns(i).HeaderText = ressource.GetString(StrConv(dgv.Columns(i).Name, VbStrConv.Lowercase))
        Next
    End Sub

End Module
