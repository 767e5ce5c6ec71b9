Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class ZENVATO_ObsaNor_GUI_Comm

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Comm.ZENVATO.ObsaNor.GUI.Comm", GetType(ZENVATO_ObsaNor_GUI_Comm).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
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

        Friend Shared ReadOnly Property allgKommFehler() As String
            Get
                Return ResourceManager.GetString("allgKommFehler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Anschluss() As String
            Get
                Return ResourceManager.GetString("Anschluss", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnzahlFehler() As String
            Get
                Return ResourceManager.GetString("AnzahlFehler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property aufbereiten() As String
            Get
                Return ResourceManager.GetString("aufbereiten", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property bereitsGestartet() As String
            Get
                Return ResourceManager.GetString("bereitsGestartet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BitteWaehlen() As String
            Get
                Return ResourceManager.GetString("BitteWaehlen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property bwVerarbeitung() As String
            Get
                Return ResourceManager.GetString("bwVerarbeitung", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CoSOFTDateien() As String
            Get
                Return ResourceManager.GetString("CoSOFTDateien", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Datei() As String
            Get
                Return ResourceManager.GetString("Datei", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property endeFehler() As String
            Get
                Return ResourceManager.GetString("endeFehler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property endeProzess() As String
            Get
                Return ResourceManager.GetString("endeProzess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Eth3000() As String
            Get
                Return ResourceManager.GetString("Eth3000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerDBOpen() As String
            Get
                Return ResourceManager.GetString("FehlerDBOpen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fehltAnschluss() As String
            Get
                Return ResourceManager.GetString("fehltAnschluss", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fehltArt() As String
            Get
                Return ResourceManager.GetString("fehltArt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fehltBezeichnung() As String
            Get
                Return ResourceManager.GetString("fehltBezeichnung", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GWsenden() As String
            Get
                Return ResourceManager.GetString("GWsenden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property inaktiverKollektor() As String
            Get
                Return ResourceManager.GetString("inaktiverKollektor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IPausserhalb() As String
            Get
                Return ResourceManager.GetString("IPausserhalb", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IPModus() As String
            Get
                Return ResourceManager.GetString("IPModus", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IPsenden() As String
            Get
                Return ResourceManager.GetString("IPsenden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IPungueltig() As String
            Get
                Return ResourceManager.GetString("IPungueltig", resourceCulture)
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

        Friend Shared ReadOnly Property keinEndChip() As String
            Get
                Return ResourceManager.GetString("keinEndChip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property keinStartChip() As String
            Get
                Return ResourceManager.GetString("keinStartChip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lokalKerledigt() As String
            Get
                Return ResourceManager.GetString("lokalKerledigt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Modell1000() As String
            Get
                Return ResourceManager.GetString("Modell1000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Modell3000() As String
            Get
                Return ResourceManager.GetString("Modell3000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Modell3000GSM() As String
            Get
                Return ResourceManager.GetString("Modell3000GSM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Modell3000Plus() As String
            Get
                Return ResourceManager.GetString("Modell3000Plus", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Modell3000PlusEth() As String
            Get
                Return ResourceManager.GetString("Modell3000PlusEth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Modell800() As String
            Get
                Return ResourceManager.GetString("Modell800", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NFC() As String
            Get
                Return ResourceManager.GetString("NFC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property nixCOM() As String
            Get
                Return ResourceManager.GetString("nixCOM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NMausserhalb() As String
            Get
                Return ResourceManager.GetString("NMausserhalb", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NMsenden() As String
            Get
                Return ResourceManager.GetString("NMsenden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property nochAktiv() As String
            Get
                Return ResourceManager.GetString("nochAktiv", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PfadWaehlen() As String
            Get
                Return ResourceManager.GetString("PfadWaehlen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Port() As String
            Get
                Return ResourceManager.GetString("Port", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PortFalsch() As String
            Get
                Return ResourceManager.GetString("PortFalsch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PortSenden() As String
            Get
                Return ResourceManager.GetString("PortSenden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Proxy() As String
            Get
                Return ResourceManager.GetString("Proxy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Reihenfolge() As String
            Get
                Return ResourceManager.GetString("Reihenfolge", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property serOeff() As String
            Get
                Return ResourceManager.GetString("serOeff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ServerIPsenden() As String
            Get
                Return ResourceManager.GetString("ServerIPsenden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property startProzess() As String
            Get
                Return ResourceManager.GetString("startProzess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property startZu() As String
            Get
                Return ResourceManager.GetString("startZu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StationTesten() As String
            Get
                Return ResourceManager.GetString("StationTesten", resourceCulture)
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

        Friend Shared ReadOnly Property unbekannterKollektor() As String
            Get
                Return ResourceManager.GetString("unbekannterKollektor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property unbekanntSMA() As String
            Get
                Return ResourceManager.GetString("unbekanntSMA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property warten() As String
            Get
                Return ResourceManager.GetString("warten", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property weitereDaten() As String
            Get
                Return ResourceManager.GetString("weitereDaten", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wirklichLoeschen() As String
            Get
                Return ResourceManager.GetString("wirklichLoeschen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ZeitfensterFehler() As String
            Get
                Return ResourceManager.GetString("ZeitfensterFehler", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
