Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class ZENVATO_ObsaNor_GUI_Verwaltung
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New()
        End Sub
        
        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(ZENVATO_ObsaNor_GUI_Verwaltung).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property abgelaufenerKontrollPunkt() As String
            Get
                Return ResourceManager.GetString("abgelaufenerKontrollPunkt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property abgelaufenerSMA() As String
            Get
                Return ResourceManager.GetString("abgelaufenerSMA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property abgelaufenesEreignis() As String
            Get
                Return ResourceManager.GetString("abgelaufenesEreignis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alleFehler() As String
            Get
                Return ResourceManager.GetString("alleFehler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alleKontrollPunkte() As String
            Get
                Return ResourceManager.GetString("alleKontrollPunkte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alleKunden() As String
            Get
                Return ResourceManager.GetString("alleKunden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Anzahl() As String
            Get
                Return ResourceManager.GetString("Anzahl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property autoFertig() As String
            Get
                Return ResourceManager.GetString("autoFertig", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property automatischLoeschen() As String
            Get
                Return ResourceManager.GetString("automatischLoeschen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BezeichnungFehlt() As String
            Get
                Return ResourceManager.GetString("BezeichnungFehlt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BezeichnungNotwendig() As String
            Get
                Return ResourceManager.GetString("BezeichnungNotwendig", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BezFehlt() As String
            Get
                Return ResourceManager.GetString("BezFehlt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BildDatei() As String
            Get
                Return ResourceManager.GetString("BildDatei", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BitteWaehlen() As String
            Get
                Return ResourceManager.GetString("BitteWaehlen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BuchungenFreigeben() As String
            Get
                Return ResourceManager.GetString("BuchungenFreigeben", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Buchungstabelle1() As String
            Get
                Return ResourceManager.GetString("Buchungstabelle1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Buchungstabelle2() As String
            Get
                Return ResourceManager.GetString("Buchungstabelle2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ChipNichtErlaubt() As String
            Get
                Return ResourceManager.GetString("ChipNichtErlaubt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DateiNichtDa() As String
            Get
                Return ResourceManager.GetString("DateiNichtDa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DateiWaehlen() As String
            Get
                Return ResourceManager.GetString("DateiWaehlen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatenbankRestore() As String
            Get
                Return ResourceManager.GetString("DatenbankRestore", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatenEinlesen() As String
            Get
                Return ResourceManager.GetString("DatenEinlesen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatenFertig() As String
            Get
                Return ResourceManager.GetString("DatenFertig", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatenStruktur() As String
            Get
                Return ResourceManager.GetString("DatenStruktur", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatumNonsense() As String
            Get
                Return ResourceManager.GetString("DatumNonsense", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EinstellungenKopieren() As String
            Get
                Return ResourceManager.GetString("EinstellungenKopieren", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Ereignis() As String
            Get
                Return ResourceManager.GetString("Ereignis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Ereigniswaehlen() As String
            Get
                Return ResourceManager.GetString("Ereigniswaehlen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ersteAnweisung() As String
            Get
                Return ResourceManager.GetString("ersteAnweisung", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErstNeu() As String
            Get
                Return ResourceManager.GetString("ErstNeu", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ESModell1000() As String
            Get
                Return ResourceManager.GetString("ESModell1000", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ESModell3000() As String
            Get
                Return ResourceManager.GetString("ESModell3000", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ESModell3000GSM() As String
            Get
                Return ResourceManager.GetString("ESModell3000GSM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ESModell3000Plus() As String
            Get
                Return ResourceManager.GetString("ESModell3000Plus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ESModell3000PlusEth() As String
            Get
                Return ResourceManager.GetString("ESModell3000PlusEth", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ESModell800() As String
            Get
                Return ResourceManager.GetString("ESModell800", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ESModellNFC() As String
            Get
                Return ResourceManager.GetString("ESModellNFC", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ESProxy() As String
            Get
                Return ResourceManager.GetString("ESProxy", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportFertig() As String
            Get
                Return ResourceManager.GetString("ExportFertig", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FalscheAnmeldung() As String
            Get
                Return ResourceManager.GetString("FalscheAnmeldung", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FalschesPasswort() As String
            Get
                Return ResourceManager.GetString("FalschesPasswort", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FehlerChip() As String
            Get
                Return ResourceManager.GetString("FehlerChip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FehlerDBOpen() As String
            Get
                Return ResourceManager.GetString("FehlerDBOpen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FehlerEinlesenPin() As String
            Get
                Return ResourceManager.GetString("FehlerEinlesenPin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FehlerLesen() As String
            Get
                Return ResourceManager.GetString("FehlerLesen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FehlerSchreiben() As String
            Get
                Return ResourceManager.GetString("FehlerSchreiben", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FehlerSpeichern() As String
            Get
                Return ResourceManager.GetString("FehlerSpeichern", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FehlerUeberarbeiten() As String
            Get
                Return ResourceManager.GetString("FehlerUeberarbeiten", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ftsBezeichnung() As String
            Get
                Return ResourceManager.GetString("ftsBezeichnung", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ftsGespeichert() As String
            Get
                Return ResourceManager.GetString("ftsGespeichert", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ftsLoesch() As String
            Get
                Return ResourceManager.GetString("ftsLoesch", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImportFertig() As String
            Get
                Return ResourceManager.GetString("ImportFertig", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property inaktiverKollektor() As String
            Get
                Return ResourceManager.GetString("inaktiverKollektor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property JahrEingeben() As String
            Get
                Return ResourceManager.GetString("JahrEingeben", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KdNrFehlt() As String
            Get
                Return ResourceManager.GetString("KdNrFehlt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KeineEinstellungen() As String
            Get
                Return ResourceManager.GetString("KeineEinstellungen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property keineFehlerBuchung() As String
            Get
                Return ResourceManager.GetString("keineFehlerBuchung", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property keineFehlerEreignis() As String
            Get
                Return ResourceManager.GetString("keineFehlerEreignis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property keineFehlerKontrollPunkt() As String
            Get
                Return ResourceManager.GetString("keineFehlerKontrollPunkt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property keineFehlerRoute() As String
            Get
                Return ResourceManager.GetString("keineFehlerRoute", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property keineFehlerSMA() As String
            Get
                Return ResourceManager.GetString("keineFehlerSMA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property keineFelder() As String
            Get
                Return ResourceManager.GetString("keineFelder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property keineLizenz() As String
            Get
                Return ResourceManager.GetString("keineLizenz", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KeineModulBerechtigung() As String
            Get
                Return ResourceManager.GetString("KeineModulBerechtigung", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property keineModuln() As String
            Get
                Return ResourceManager.GetString("keineModuln", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property keinePosition() As String
            Get
                Return ResourceManager.GetString("keinePosition", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KollektorLoeschen() As String
            Get
                Return ResourceManager.GetString("KollektorLoeschen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KollektorWaehlen() As String
            Get
                Return ResourceManager.GetString("KollektorWaehlen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KommAnlegen() As String
            Get
                Return ResourceManager.GetString("KommAnlegen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KommFertig() As String
            Get
                Return ResourceManager.GetString("KommFertig", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KommWaehlen() As String
            Get
                Return ResourceManager.GetString("KommWaehlen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Kommwarten() As String
            Get
                Return ResourceManager.GetString("Kommwarten", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KontrollPunkt() As String
            Get
                Return ResourceManager.GetString("KontrollPunkt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KontrollPunktLoeschen() As String
            Get
                Return ResourceManager.GetString("KontrollPunktLoeschen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KontrollPunktwaehlen() As String
            Get
                Return ResourceManager.GetString("KontrollPunktwaehlen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KSBezeichnungFehlt() As String
            Get
                Return ResourceManager.GetString("KSBezeichnungFehlt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KSLoeschen() As String
            Get
                Return ResourceManager.GetString("KSLoeschen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KSNummerFehlt() As String
            Get
                Return ResourceManager.GetString("KSNummerFehlt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property KundeWaehlen() As String
            Get
                Return ResourceManager.GetString("KundeWaehlen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property letzteAnweisung() As String
            Get
                Return ResourceManager.GetString("letzteAnweisung", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LoescheEreignis() As String
            Get
                Return ResourceManager.GetString("LoescheEreignis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LoeschenKunde() As String
            Get
                Return ResourceManager.GetString("LoeschenKunde", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LoescheSMA() As String
            Get
                Return ResourceManager.GetString("LoescheSMA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property manuelleBuchung() As String
            Get
                Return ResourceManager.GetString("manuelleBuchung", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property maSoFertig() As String
            Get
                Return ResourceManager.GetString("maSoFertig", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property maSoKundewaehlen() As String
            Get
                Return ResourceManager.GetString("maSoKundewaehlen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property maSoZukunft() As String
            Get
                Return ResourceManager.GetString("maSoZukunft", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property maxAnzahlCollector() As String
            Get
                Return ResourceManager.GetString("maxAnzahlCollector", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property maxAnzahlEreignisse() As String
            Get
                Return ResourceManager.GetString("maxAnzahlEreignisse", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property maxAnzahlKontrollPunkte() As String
            Get
                Return ResourceManager.GetString("maxAnzahlKontrollPunkte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property maxAnzahlKunden() As String
            Get
                Return ResourceManager.GetString("maxAnzahlKunden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property maxWertErreicht() As String
            Get
                Return ResourceManager.GetString("maxWertErreicht", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModellFehlt() As String
            Get
                Return ResourceManager.GetString("ModellFehlt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModuleKopieren() As String
            Get
                Return ResourceManager.GetString("ModuleKopieren", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NameFehlt() As String
            Get
                Return ResourceManager.GetString("NameFehlt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NFCAlsWas() As String
            Get
                Return ResourceManager.GetString("NFCAlsWas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property nixCOM() As String
            Get
                Return ResourceManager.GetString("nixCOM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NummerFehlt() As String
            Get
                Return ResourceManager.GetString("NummerFehlt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OhneZustimmung() As String
            Get
                Return ResourceManager.GetString("OhneZustimmung", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PfadWählen() As String
            Get
                Return ResourceManager.GetString("PfadWählen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Pin() As String
            Get
                Return ResourceManager.GetString("Pin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PINDateien() As String
            Get
                Return ResourceManager.GetString("PINDateien", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PinEingeben() As String
            Get
                Return ResourceManager.GetString("PinEingeben", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PinFalsch() As String
            Get
                Return ResourceManager.GetString("PinFalsch", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PositionWaehlen() As String
            Get
                Return ResourceManager.GetString("PositionWaehlen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RestoreDurchgeführt() As String
            Get
                Return ResourceManager.GetString("RestoreDurchgeführt", resourceCulture)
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
        
        Friend Shared ReadOnly Property RouteLoeschen() As String
            Get
                Return ResourceManager.GetString("RouteLoeschen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RoutenFehler() As String
            Get
                Return ResourceManager.GetString("RoutenFehler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RoutenPosLoeschen() As String
            Get
                Return ResourceManager.GetString("RoutenPosLoeschen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RouteReihenfolge() As String
            Get
                Return ResourceManager.GetString("RouteReihenfolge", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RouteWaehlen() As String
            Get
                Return ResourceManager.GetString("RouteWaehlen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RouteZeitfenster() As String
            Get
                Return ResourceManager.GetString("RouteZeitfenster", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeriennummerFehlt() As String
            Get
                Return ResourceManager.GetString("SeriennummerFehlt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SicherungDurchgeführt() As String
            Get
                Return ResourceManager.GetString("SicherungDurchgeführt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SMA() As String
            Get
                Return ResourceManager.GetString("SMA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SMAwaehlen() As String
            Get
                Return ResourceManager.GetString("SMAwaehlen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SoIsDetailLoeschen() As String
            Get
                Return ResourceManager.GetString("SoIsDetailLoeschen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SoIsKPFehlt() As String
            Get
                Return ResourceManager.GetString("SoIsKPFehlt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Trotzdem() As String
            Get
                Return ResourceManager.GetString("Trotzdem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Ueberschreiben() As String
            Get
                Return ResourceManager.GetString("Ueberschreiben", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property unbekannterChip() As String
            Get
                Return ResourceManager.GetString("unbekannterChip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property unbekanntEreignis() As String
            Get
                Return ResourceManager.GetString("unbekanntEreignis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property unbekannterFehler() As String
            Get
                Return ResourceManager.GetString("unbekannterFehler", resourceCulture)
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
        
        Friend Shared ReadOnly Property unbekanntSMA() As String
            Get
                Return ResourceManager.GetString("unbekanntSMA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property undefiniert() As String
            Get
                Return ResourceManager.GetString("undefiniert", resourceCulture)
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
        
        Friend Shared ReadOnly Property VerarbLos() As String
            Get
                Return ResourceManager.GetString("VerarbLos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property verlassen() As String
            Get
                Return ResourceManager.GetString("verlassen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VersionPasstNicht() As String
            Get
                Return ResourceManager.GetString("VersionPasstNicht", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property weitereFehler() As String
            Get
                Return ResourceManager.GetString("weitereFehler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Zeitraum() As String
            Get
                Return ResourceManager.GetString("Zeitraum", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
