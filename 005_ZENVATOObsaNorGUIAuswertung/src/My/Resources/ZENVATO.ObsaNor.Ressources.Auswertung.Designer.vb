Namespace My.Resources

    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class ZENVATO_ObsaNor_GUI_Auswertung

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Auswertung.ZENVATO.ObsaNor.GUI.Auswertung", GetType(ZENVATO_ObsaNor_GUI_Auswertung).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property angezeigteNummer() As String
            Get
                Return ResourceManager.GetString("angezeigteNummer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Beschreibung() As String
            Get
                Return ResourceManager.GetString("Beschreibung", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Bezeichnung() As String
            Get
                Return ResourceManager.GetString("Bezeichnung", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property bw() As String
            Get
                Return ResourceManager.GetString("bw", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ChipNummer() As String
            Get
                Return ResourceManager.GetString("ChipNummer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Datum() As String
            Get
                Return ResourceManager.GetString("Datum", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Ereignis() As String
            Get
                Return ResourceManager.GetString("Ereignis", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Erfassungsgeraet() As String
            Get
                Return ResourceManager.GetString("Erfassungsgeraet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerDatei() As String
            Get
                Return ResourceManager.GetString("FehlerDatei", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerDBOpen() As String
            Get
                Return ResourceManager.GetString("FehlerDBOpen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerNummer() As String
            Get
                Return ResourceManager.GetString("FehlerNummer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Firma() As String
            Get
                Return ResourceManager.GetString("Firma", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FunktionNichtErlaubt() As String
            Get
                Return ResourceManager.GetString("FunktionNichtErlaubt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property keineDaten() As String
            Get
                Return ResourceManager.GetString("keineDaten", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KeineEinstellungen() As String
            Get
                Return ResourceManager.GetString("KeineEinstellungen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property keineModuln() As String
            Get
                Return ResourceManager.GetString("keineModuln", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property keineSelektion() As String
            Get
                Return ResourceManager.GetString("keineSelektion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KontrollPunkt() As String
            Get
                Return ResourceManager.GetString("KontrollPunkt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KoPuSMA() As String
            Get
                Return ResourceManager.GetString("KoPuSMA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Kunde() As String
            Get
                Return ResourceManager.GetString("Kunde", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KundenNummer() As String
            Get
                Return ResourceManager.GetString("KundenNummer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Name() As String
            Get
                Return ResourceManager.GetString("Name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Ort() As String
            Get
                Return ResourceManager.GetString("Ort", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PLZ() As String
            Get
                Return ResourceManager.GetString("PLZ", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Route() As String
            Get
                Return ResourceManager.GetString("Route", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RouteAnzahl() As String
            Get
                Return ResourceManager.GetString("RouteAnzahl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RouteKeinEndChip() As String
            Get
                Return ResourceManager.GetString("RouteKeinEndChip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RouteKeinStartChip() As String
            Get
                Return ResourceManager.GetString("RouteKeinStartChip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RoutenNummer() As String
            Get
                Return ResourceManager.GetString("RoutenNummer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RouteReihenfolge() As String
            Get
                Return ResourceManager.GetString("RouteReihenfolge", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RouteZeitfenster() As String
            Get
                Return ResourceManager.GetString("RouteZeitfenster", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SMA() As String
            Get
                Return ResourceManager.GetString("SMA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SoIsAlle() As String
            Get
                Return ResourceManager.GetString("SoIsAlle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SoIsAuswahl() As String
            Get
                Return ResourceManager.GetString("SoIsAuswahl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SoIsKeineErgebnisse() As String
            Get
                Return ResourceManager.GetString("SoIsKeineErgebnisse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SoIsLosGehts() As String
            Get
                Return ResourceManager.GetString("SoIsLosGehts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property unbekannterChip() As String
            Get
                Return ResourceManager.GetString("unbekannterChip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property unbekannterKollektor() As String
            Get
                Return ResourceManager.GetString("unbekannterKollektor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property unbekannterKontrollPunkt() As String
            Get
                Return ResourceManager.GetString("unbekannterKontrollPunkt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property unbekannterSMA() As String
            Get
                Return ResourceManager.GetString("unbekannterSMA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property unbekanntesEreignis() As String
            Get
                Return ResourceManager.GetString("unbekanntesEreignis", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ungueltigerKollektor() As String
            Get
                Return ResourceManager.GetString("ungueltigerKollektor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ungueltigerKontrollPunkt() As String
            Get
                Return ResourceManager.GetString("ungueltigerKontrollPunkt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ungueltigerSMA() As String
            Get
                Return ResourceManager.GetString("ungueltigerSMA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ungueltigesEreignis() As String
            Get
                Return ResourceManager.GetString("ungueltigesEreignis", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
