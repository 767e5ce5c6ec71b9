Option Strict On
Option Explicit On


'''<summary>
'''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
'''</summary>
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
Friend Class ZENVATO_ObsaNor_Datenfelder

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Sub New()
    End Sub

    '''<summary>
    '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.Datenfelder", GetType(ZENVATO_ObsaNor_Datenfelder).Assembly)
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

    Friend Shared ReadOnly Property aktiv() As String
        Get
            Return ResourceManager.GetString("aktiv", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property angezeigtenr() As String
        Get
            Return ResourceManager.GetString("angezeigtenr", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property angezeigtenummer() As String
        Get
            Return ResourceManager.GetString("angezeigtenummer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property anmeldung() As String
        Get
            Return ResourceManager.GetString("anmeldung", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property anschluss() As String
        Get
            Return ResourceManager.GetString("anschluss", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ansprechpartner() As String
        Get
            Return ResourceManager.GetString("ansprechpartner", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property anzahl() As String
        Get
            Return ResourceManager.GetString("anzahl", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property beendetam() As String
        Get
            Return ResourceManager.GetString("beendetam", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property bemerkung() As String
        Get
            Return ResourceManager.GetString("bemerkung", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property bezeichnung() As String
        Get
            Return ResourceManager.GetString("bezeichnung", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property buchung() As String
        Get
            Return ResourceManager.GetString("buchung", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property buchungen() As String
        Get
            Return ResourceManager.GetString("buchungen", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property buchungenii() As String
        Get
            Return ResourceManager.GetString("buchungenii", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property buchungii() As String
        Get
            Return ResourceManager.GetString("buchungii", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property chipnummer() As String
        Get
            Return ResourceManager.GetString("chipnummer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property datenbanktabelle() As String
        Get
            Return ResourceManager.GetString("datenbanktabelle", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property datumuhrzeit() As String
        Get
            Return ResourceManager.GetString("datumuhrzeit", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property drucken() As String
        Get
            Return ResourceManager.GetString("drucken", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property editieren() As String
        Get
            Return ResourceManager.GetString("editieren", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property einkleidung() As String
        Get
            Return ResourceManager.GetString("einkleidung", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property email() As String
        Get
            Return ResourceManager.GetString("email", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property endchip() As String
        Get
            Return ResourceManager.GetString("endchip", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ereignis() As String
        Get
            Return ResourceManager.GetString("ereignis", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ereignisse() As String
        Get
            Return ResourceManager.GetString("ereignisse", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property erfassungsgeraet() As String
        Get
            Return ResourceManager.GetString("erfassungsgeraet", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property fax() As String
        Get
            Return ResourceManager.GetString("fax", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property fehlerart() As String
        Get
            Return ResourceManager.GetString("fehlerart", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property fehlerbeschreibung() As String
        Get
            Return ResourceManager.GetString("fehlerbeschreibung", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property feldname() As String
        Get
            Return ResourceManager.GetString("feldname", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property firma() As String
        Get
            Return ResourceManager.GetString("firma", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property generell() As String
        Get
            Return ResourceManager.GetString("generell", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property gestartetam() As String
        Get
            Return ResourceManager.GetString("gestartetam", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property gueltigbis() As String
        Get
            Return ResourceManager.GetString("gueltigbis", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property gueltigvon() As String
        Get
            Return ResourceManager.GetString("gueltigvon", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property guid() As String
        Get
            Return ResourceManager.GetString("guid", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property kontrollpunkt() As String
        Get
            Return ResourceManager.GetString("kontrollpunkt", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property kontrollpunkte() As String
        Get
            Return ResourceManager.GetString("kontrollpunkte", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property kunden() As String
        Get
            Return ResourceManager.GetString("kunden", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property kundennummer() As String
        Get
            Return ResourceManager.GetString("kundennummer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property kundenzuordnung() As String
        Get
            Return ResourceManager.GetString("kundenzuordnung", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property loeschen() As String
        Get
            Return ResourceManager.GetString("loeschen", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property modell() As String
        Get
            Return ResourceManager.GetString("modell", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property modul() As String
        Get
            Return ResourceManager.GetString("modul", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property modulbezeichnung() As String
        Get
            Return ResourceManager.GetString("modulbezeichnung", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property nachverbuchungskz() As String
        Get
            Return ResourceManager.GetString("nachverbuchungskz", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property name() As String
        Get
            Return ResourceManager.GetString("name", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property neu() As String
        Get
            Return ResourceManager.GetString("neu", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property nummer() As String
        Get
            Return ResourceManager.GetString("nummer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ort() As String
        Get
            Return ResourceManager.GetString("ort", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property passiv() As String
        Get
            Return ResourceManager.GetString("passiv", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property passwort() As String
        Get
            Return ResourceManager.GetString("passwort", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property plz() As String
        Get
            Return ResourceManager.GetString("plz", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property position() As String
        Get
            Return ResourceManager.GetString("position", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property reihenfolge() As String
        Get
            Return ResourceManager.GetString("reihenfolge", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property route() As String
        Get
            Return ResourceManager.GetString("route", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property routen() As String
        Get
            Return ResourceManager.GetString("routen", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property routenbeginn() As String
        Get
            Return ResourceManager.GetString("routenbeginn", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property routenzuordnung() As String
        Get
            Return ResourceManager.GetString("routenzuordnung", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property seriennummer() As String
        Get
            Return ResourceManager.GetString("seriennummer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property sma() As String
        Get
            Return ResourceManager.GetString("sma", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property startchip() As String
        Get
            Return ResourceManager.GetString("startchip", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property stelleimportdatei() As String
        Get
            Return ResourceManager.GetString("stelleimportdatei", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property strasse() As String
        Get
            Return ResourceManager.GetString("strasse", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property telefon() As String
        Get
            Return ResourceManager.GetString("telefon", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property trennzeichen() As String
        Get
            Return ResourceManager.GetString("trennzeichen", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property verbuchkz() As String
        Get
            Return ResourceManager.GetString("verbuchkz", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property version() As String
        Get
            Return ResourceManager.GetString("version", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property vorname() As String
        Get
            Return ResourceManager.GetString("vorname", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property zeitfenster() As String
        Get
            Return ResourceManager.GetString("zeitfenster", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property zeitfensterbis() As String
        Get
            Return ResourceManager.GetString("zeitfensterbis", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property zeitfenstervon() As String
        Get
            Return ResourceManager.GetString("zeitfenstervon", resourceCulture)
        End Get
    End Property
End Class
