''' <summary>
''' Gewählter Feiertagskalender (fts): AuswahlFTS setzt ihn, VerwaltungFTS bearbeitet ihn.
''' </summary>
Module globalFeiertagKalender
    ''' <summary>fts.guid des gewählten Kalenders, leer wenn keiner gewählt ist</summary>
    Public gewGuidKalender As String = ""
    ''' <summary>"(nummer) bezeichnung" des gewählten Kalenders</summary>
    Public gewKalenderLesbar As String = ""
End Module
