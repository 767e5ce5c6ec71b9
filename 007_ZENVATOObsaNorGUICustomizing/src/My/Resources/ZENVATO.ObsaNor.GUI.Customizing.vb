' Exposes localized strings from one embedded resource set as shared read-only properties, each
' passing a fixed key to a single lazily built ResourceManager. Every property getter goes through
' ResourceManager, which creates the manager on first use. Each getter also passes the shared
' resourceCulture, so setting Culture once changes the language that all later reads return. While
' Culture is Nothing, the lookup follows the calling thread's CurrentUICulture instead. Nothing is
' cached in this class; each read asks the manager again, and the manager keeps its own
' per-culture resource sets.
Namespace My.Resources

    ''' <summary>
    ''' The class is Friend, so only code in the same assembly can read these strings. The debugger
    ''' attribute makes stepping pass over the lookups instead of entering each getter.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")>  _
    Friend Class ZENVATO_ObsaNor_GUI_Customizing

        ''' <summary>
        ''' Nothing until ResourceManager is first read, then reused for the life of the process by
        ''' every property below.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' Nothing unless Culture is set. It is passed to every GetString call, where Nothing means
        ''' the calling thread's CurrentUICulture decides which language is returned.
        ''' </summary>
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub

        '<summary>
        '  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Lazy creation means the manager is built only when the first string is
                ' requested, not when the class is loaded.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name plus the ".resources" suffix must match the manifest resource
                    ' embedded in the assembly that holds this class. If no matching resources are
                    ' found, GetString throws MissingManifestResourceException instead of
                    ' returning Nothing. Satellite assemblies for other cultures are searched
                    ' relative to this same assembly.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Customizing.ZENVATO.ObsaNor.GUI.Customizing", GetType(ZENVATO_ObsaNor_GUI_Customizing).Assembly)
                    ' Assigned through a local, so the field only ever holds a fully constructed
                    ' manager.
                    resourceMan = temp
                End If
                ' Later calls return this same instance, so its internal per-culture caches are
                ' shared by every property below.
                Return resourceMan
            End Get
        End Property

        '<summary>
        '  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' Returns Nothing until a caller sets a culture, which leaves each lookup
                ' following the thread's UI culture.
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                ' Because the field is Shared, the value applies to all threads and all properties
                ' at once. For example, after Culture is set to "en", AbbrechenDB is looked up in
                ' English resources even on a thread whose CurrentUICulture is "de"; if no English
                ' entry exists, the neutral resources answer. Setting Nothing restores the
                ' per-thread behaviour.
                resourceCulture = value
            End Set
        End Property

        ''' <summary>
        ''' Every property below follows this pattern: the literal key is looked up for the chosen
        ''' culture. Lookup walks from the specific culture to its parent and finally to the neutral
        ''' resources, and the first set containing the key wins.
        ''' </summary>
        Friend Shared ReadOnly Property AbbrechenDB() As String
            Get
                ' Returns Nothing if the key is absent from every searched resource set. Throws
                ' InvalidOperationException if the stored entry is not a string.
                Return ResourceManager.GetString("AbbrechenDB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AngebenDatenBank() As String
            Get
                ' The key is a compile-time literal, so renaming the resx entry without changing
                ' this string makes the property return Nothing rather than fail to compile.
                Return ResourceManager.GetString("AngebenDatenBank", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AngebenUser() As String
            Get
                Return ResourceManager.GetString("AngebenUser", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This key starts with a lower-case letter, and GetString compares names case-sensitively
        ''' by default. The resx entry must therefore match exactly, including the first letter.
        ''' </summary>
        Friend Shared ReadOnly Property angezeigteNummer() As String
            Get
                Return ResourceManager.GetString("angezeigteNummer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnmeldungLeer() As String
            Get
                Return ResourceManager.GetString("AnmeldungLeer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnsprechPartner() As String
            Get
                Return ResourceManager.GetString("AnsprechPartner", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Bemerkung() As String
            Get
                Return ResourceManager.GetString("Bemerkung", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BenutzerVerwaltung() As String
            Get
                Return ResourceManager.GetString("BenutzerVerwaltung", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Another lower-case key; a resx entry spelled with a capital first letter would not be
        ''' found here.
        ''' </summary>
        Friend Shared ReadOnly Property bereitsFreigegeben() As String
            Get
                Return ResourceManager.GetString("bereitsFreigegeben", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Bezeichnung() As String
            Get
                Return ResourceManager.GetString("Bezeichnung", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BezeichnungFehlt() As String
            Get
                Return ResourceManager.GetString("BezeichnungFehlt", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' BitteWaehlen and BitteWählen below are two separate keys. Names are compared character
        ''' by character, so each property reads its own entry, and changing the text of one does
        ''' not affect the other.
        ''' </summary>
        Friend Shared ReadOnly Property BitteWaehlen() As String
            Get
                Return ResourceManager.GetString("BitteWaehlen", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The key contains a non-ASCII letter, which must be stored identically in the resource
        ''' file for the lookup to succeed.
        ''' </summary>
        Friend Shared ReadOnly Property BitteWählen() As String
            Get
                Return ResourceManager.GetString("BitteWählen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Buchungen() As String
            Get
                Return ResourceManager.GetString("Buchungen", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' BuchungenII is a key of its own; its text is not built from the Buchungen entry.
        ''' </summary>
        Friend Shared ReadOnly Property BuchungenII() As String
            Get
                Return ResourceManager.GetString("BuchungenII", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ChipNummer() As String
            Get
                Return ResourceManager.GetString("ChipNummer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CoSOFTangelegt() As String
            Get
                Return ResourceManager.GetString("CoSOFTangelegt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DatumUhrzeit() As String
            Get
                Return ResourceManager.GetString("DatumUhrzeit", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' DBOeffnenNOK and DBOeffnenOK differ only by the letter N. Picking the wrong one still
        ''' compiles and quietly returns the other entry's text.
        ''' </summary>
        Friend Shared ReadOnly Property DBOeffnenNOK() As String
            Get
                Return ResourceManager.GetString("DBOeffnenNOK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DBOeffnenOK() As String
            Get
                Return ResourceManager.GetString("DBOeffnenOK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DetailsBearbeiten() As String
            Get
                Return ResourceManager.GetString("DetailsBearbeiten", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Email() As String
            Get
                Return ResourceManager.GetString("Email", resourceCulture)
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

        Friend Shared ReadOnly Property FalschesPasswort() As String
            Get
                Return ResourceManager.GetString("FalschesPasswort", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fax() As String
            Get
                Return ResourceManager.GetString("Fax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerAltesPasswort() As String
            Get
                Return ResourceManager.GetString("FehlerAltesPasswort", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerCoSOFTanlegen() As String
            Get
                Return ResourceManager.GetString("FehlerCoSOFTanlegen", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' FehlerDBOpen and DBOeffnenNOK are distinct keys, so each has its own translation in
        ''' every culture.
        ''' </summary>
        Friend Shared ReadOnly Property FehlerDBOpen() As String
            Get
                Return ResourceManager.GetString("FehlerDBOpen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerDBSchreiben() As String
            Get
                Return ResourceManager.GetString("FehlerDBSchreiben", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Like every getter here, this performs a fresh lookup on each read. A caller that stores
        ''' the returned string keeps the old language after Culture changes.
        ''' </summary>
        Friend Shared ReadOnly Property FehlerLesenLizenzDatei() As String
            Get
                Return ResourceManager.GetString("FehlerLesenLizenzDatei", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerModul() As String
            Get
                Return ResourceManager.GetString("FehlerModul", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerPasswortWiederholung() As String
            Get
                Return ResourceManager.GetString("FehlerPasswortWiederholung", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerSchreibenBenutzerRechte() As String
            Get
                Return ResourceManager.GetString("FehlerSchreibenBenutzerRechte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerSpracheModule() As String
            Get
                Return ResourceManager.GetString("FehlerSpracheModule", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FeldWaehlen() As String
            Get
                Return ResourceManager.GetString("FeldWaehlen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Firma() As String
            Get
                Return ResourceManager.GetString("Firma", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' gueltigBis and gueltigVon, below, are lower-case keys. The exact-case rule described for
        ''' angezeigteNummer applies to both.
        ''' </summary>
        Friend Shared ReadOnly Property gueltigBis() As String
            Get
                Return ResourceManager.GetString("gueltigBis", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gueltigVon() As String
            Get
                Return ResourceManager.GetString("gueltigVon", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' keinPW and keinSA are lower-case keys; keinPW is separate from LeeresPasswort,
        ''' LeeresPasswortDB and PasswortLeer.
        ''' </summary>
        Friend Shared ReadOnly Property keinPW() As String
            Get
                Return ResourceManager.GetString("keinPW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property keinSA() As String
            Get
                Return ResourceManager.GetString("keinSA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KontrollPunkt() As String
            Get
                Return ResourceManager.GetString("KontrollPunkt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Kunden() As String
            Get
                Return ResourceManager.GetString("Kunden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KundenNummer() As String
            Get
                Return ResourceManager.GetString("KundenNummer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KundenZuordnung() As String
            Get
                Return ResourceManager.GetString("KundenZuordnung", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' LeeresPasswort, LeeresPasswortDB and PasswortLeer are three independent entries. Editing
        ''' one resource leaves the other two unchanged in every culture.
        ''' </summary>
        Friend Shared ReadOnly Property LeeresPasswort() As String
            Get
                Return ResourceManager.GetString("LeeresPasswort", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LeeresPasswortDB() As String
            Get
                Return ResourceManager.GetString("LeeresPasswortDB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LizenzDateien() As String
            Get
                Return ResourceManager.GetString("LizenzDateien", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LizenzEinlesenAbbrechen() As String
            Get
                Return ResourceManager.GetString("LizenzEinlesenAbbrechen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LizenzFehlt() As String
            Get
                Return ResourceManager.GetString("LizenzFehlt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LizenzVorspann() As String
            Get
                Return ResourceManager.GetString("LizenzVorspann", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ModulWaehlen() As String
            Get
                Return ResourceManager.GetString("ModulWaehlen", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This Shared property only reads the resource key "Name"; it is unrelated to the name of
        ''' any type or member.
        ''' </summary>
        Friend Shared ReadOnly Property Name() As String
            Get
                Return ResourceManager.GetString("Name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NameFehlt() As String
            Get
                Return ResourceManager.GetString("NameFehlt", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The key contains a non-ASCII letter, unlike transliterated keys such as
        ''' WirklichLoeschen, so both spellings occur among the keys of this class.
        ''' </summary>
        Friend Shared ReadOnly Property NichtVollständig() As String
            Get
                Return ResourceManager.GetString("NichtVollständig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Ort() As String
            Get
                Return ResourceManager.GetString("Ort", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasswortEingeben() As String
            Get
                Return ResourceManager.GetString("PasswortEingeben", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasswortLeer() As String
            Get
                Return ResourceManager.GetString("PasswortLeer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PLZ() As String
            Get
                Return ResourceManager.GetString("PLZ", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PWDCustomizingAbbrechen() As String
            Get
                Return ResourceManager.GetString("PWDCustomizingAbbrechen", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' PWDeingeben and PasswortEingeben are separate keys, so each can hold different text for
        ''' the same culture.
        ''' </summary>
        Friend Shared ReadOnly Property PWDeingeben() As String
            Get
                Return ResourceManager.GetString("PWDeingeben", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Route() As String
            Get
                Return ResourceManager.GetString("Route", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Routenbeginn() As String
            Get
                Return ResourceManager.GetString("Routenbeginn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SAeingeben() As String
            Get
                Return ResourceManager.GetString("SAeingeben", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SMA() As String
            Get
                Return ResourceManager.GetString("SMA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Strasse() As String
            Get
                Return ResourceManager.GetString("Strasse", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' TabellenAnlegenNOK and TabellenAnlegenOK follow the same naming pair as the DBOeffnen
        ''' keys, differing only by the letter N.
        ''' </summary>
        Friend Shared ReadOnly Property TabellenAnlegenNOK() As String
            Get
                Return ResourceManager.GetString("TabellenAnlegenNOK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TabellenAnlegenOK() As String
            Get
                Return ResourceManager.GetString("TabellenAnlegenOK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TabelleWaehlen() As String
            Get
                Return ResourceManager.GetString("TabelleWaehlen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Telefon() As String
            Get
                Return ResourceManager.GetString("Telefon", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Returns whatever text is stored for this key in the selected culture, or the neutral
        ''' text when no culture-specific entry exists.
        ''' </summary>
        Friend Shared ReadOnly Property TrennzeichenFehlt() As String
            Get
                Return ResourceManager.GetString("TrennzeichenFehlt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TrotzdemRaus() As String
            Get
                Return ResourceManager.GetString("TrotzdemRaus", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UserEingeben() As String
            Get
                Return ResourceManager.GetString("UserEingeben", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VerarbKenn() As String
            Get
                Return ResourceManager.GetString("VerarbKenn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Vorname() As String
            Get
                Return ResourceManager.GetString("Vorname", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This key begins with a non-ASCII letter and is looked up exactly as written.
        ''' </summary>
        Friend Shared ReadOnly Property WählenSQLServer() As String
            Get
                Return ResourceManager.GetString("WählenSQLServer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WirklichLoeschen() As String
            Get
                Return ResourceManager.GetString("WirklichLoeschen", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Like the other getters, this reads the shared resourceCulture at call time, so a Culture
        ''' change made just before the call is already reflected in the returned text.
        ''' </summary>
        Friend Shared ReadOnly Property WirklichRaus() As String
            Get
                Return ResourceManager.GetString("WirklichRaus", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
