Option Strict On

Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Diese Klasse ermöglicht eine weitgehende, automatische Anpassung der
''' Größen einer Windows-Form, wenn diese in der Größe verändert wird.
''' </summary>
Public Class CResizer
    Private _anzeige As Form
    Private _alteBreite As Integer
    Private _alteHoehe As Integer
    Private _faktorBreite As Double
    Private _faktorHoehe As Double
    Private _minimaleBreite As Integer
    Private _minimaleHoehe As Integer
    ' Unrounded Top, Left, Width, Height and font size per control
    Private _exakteWerte As New Dictionary(Of Control, Double())

#Region "Initialisierung"
    ''' <summary>
    ''' Konstruktor der Klasse
    ''' </summary>
    ''' <param name="disp">Zu zeichnendes Fenster</param>
    Public Sub New(ByRef disp As Form)
        ' The size at construction is both the reference for the first scaling and the lower limit
        ' for all later ones.
        _anzeige = disp
        _alteBreite = _anzeige.Width
        _alteHoehe = _anzeige.Height
        _minimaleBreite = _alteBreite
        _minimaleHoehe = _alteHoehe
    End Sub
#End Region

#Region "Öffentliche Methoden"
    ''' <summary>
    ''' Anpassen der Größe eines Forms. Gemessen wird die Größe des neuen Forms
    ''' gegenüber den Abmessungen der alten Form
    ''' </summary>
    ''' <param name="neueDisp">Verweis auf das neue Objekt an das die
    ''' Elemente angepasst werden soll</param>
    Public Sub machNeu(ByVal neueDisp As Form)

        '--------------------------------------------------------
        ' Initialisierung
        '--------------------------------------------------------
        _faktorBreite = 0
        _faktorHoehe = 0

        '---------------------------------------------------------
        ' Neue Abmessungen des Forms ermitteln
        '---------------------------------------------------------
        Dim meineBreite As Integer = neueDisp.Width
        Dim meineHoehe As Integer = neueDisp.Height

        ' A form smaller than its starting size is treated as exactly that size. Controls are then
        ' scaled by factor 1 instead of shrinking.
        If meineBreite < _minimaleBreite Then
            meineBreite = _minimaleBreite
        End If

        If meineHoehe < _minimaleHoehe Then
            meineHoehe = _minimaleHoehe
        End If

        '---------------------------------------------------------
        ' Skalierungs-Faktoren bestimmen
        '---------------------------------------------------------
        _faktorBreite = meineBreite / _alteBreite
        _faktorHoehe = meineHoehe / _alteHoehe

        '---------------------------------------------------------
        ' Abmessungen des aktuellen Forms speichern
        '---------------------------------------------------------
        _alteBreite = meineBreite
        _alteHoehe = meineHoehe

        ' Alle Elemente des Forms, rekursiv
        korrektur()
    End Sub

#End Region

#Region "private Methoden"
    ''' <summary>
    ''' Rekursive Korrektur aller Größen von Elementen eines Forms
    ''' und ihren eventuell untergeordneten Forms
    ''' </summary>
    Private Sub korrektur()
        '----------------------------------------------------------
        ' Iteration über alle Elemente eines Forms und seiner
        ' untergeordneten Objekte
        '----------------------------------------------------------
        recursivKorrektur(_anzeige.Controls, True)

    End Sub

    ''' <summary>
    ''' Rekursive Korrektur aller Größen von Elementen eines Forms
    ''' und ihren eventuell untergeordneten Forms
    ''' </summary>
    ''' <param name="eingabe">Verweis auf die Objektsammlung</param>
    ''' <param name="schrift">Flag ob die Schrift angepasst werden soll</param>
    Private Sub recursivKorrektur(ByRef eingabe As Control.ControlCollection, Optional ByVal schrift As Boolean = True)

        Dim akt_font_size As Single = 0

        '----------------------------------------------------------
        ' Iteration über alle Elemente einer Objektsammlung
        '----------------------------------------------------------
        For Each obj As Control In eingabe
            Dim werte As Double() = Nothing
            If Not _exakteWerte.TryGetValue(obj, werte) Then
                werte = New Double() {obj.Top, obj.Left, obj.Width, obj.Height, obj.Font.SizeInPoints}
                _exakteWerte(obj) = werte
            End If

            '
            ' Position und Größe der Objekte anpassen.
            ' Wenn das nicht funktioniert einfach weiter.
            '
            Try
                ' Each property has its own Try, so a control that rejects one of them still gets
                ' the others. Failures are ignored.
                With obj
                    werte(0) = exakterWert(werte(0), .Top) * _faktorHoehe
                    .Top = CInt(Math.Round(werte(0)))
                End With
            Catch ex As Exception
            End Try

            Try
                With obj
                    werte(1) = exakterWert(werte(1), .Left) * _faktorBreite
                    .Left = CInt(Math.Round(werte(1)))
                End With
            Catch ex As Exception
            End Try

            Try
                With obj
                    werte(2) = exakterWert(werte(2), .Width) * _faktorBreite
                    .Width = CInt(Math.Round(werte(2)))
                End With
            Catch ex As Exception
            End Try

            Try
                With obj
                    werte(3) = exakterWert(werte(3), .Height) * _faktorHoehe
                    .Height = CInt(Math.Round(werte(3)))
                End With
            Catch ex As Exception
            End Try
            '
            ' Die Schriftgröße für die unterstützen Controls anpassen
            '
            If schrift Then
                If TypeOf obj Is Label Or _
                TypeOf obj Is TextBox Or _
                TypeOf obj Is GroupBox Or _
                TypeOf obj Is Panel Or _
                TypeOf obj Is ComboBox Or _
                TypeOf obj Is CheckBox Or _
                TypeOf obj Is RadioButton Or _
                TypeOf obj Is MenuStrip Then

                    ' The font follows the mean of both factors. Example: with 1.25 and 1.0, a
                    ' 10-point font becomes 11.25, which runde_schrift turns into 11.
                    werte(4) *= (_faktorBreite + _faktorHoehe) / 2
                    akt_font_size = runde_schrift(CSng(werte(4)))
                    ' This constructor keeps only family and size, so bold, italic and similar
                    ' styles are dropped.
                    obj.Font = New Font(obj.Font.FontFamily.Name, akt_font_size)
                End If
            End If
            '
            ' Spaltenbreite einer Tabelle anpassen
            If TypeOf obj Is DataGridView Then
                ' Columns are fitted to their content, not scaled by the factors.
                CType(obj, DataGridView).AutoResizeColumns()
            End If

            ' Container unterstützen
            If TypeOf obj Is GroupBox Or _
            TypeOf obj Is TabControl Or _
            TypeOf obj Is TabPage Or _
            TypeOf obj Is Panel Then
                ' Fonts of nested controls are not changed here. Children without their own font
                ' follow the container's font, which was already scaled above.
                recursivKorrektur(obj.Controls, False)
            End If
        Next

    End Sub

    Private Function exakterWert(ByVal gespeichert As Double, ByVal aktuell As Integer) As Double
        ' The stored value applies while the control still shows its rounded form.
        If CInt(Math.Round(gespeichert)) = aktuell Then Return gespeichert
        Return aktuell
    End Function

    Private Function runde_schrift(ByVal eingabe As Single) As Single
        Dim akt_schrift As Int32

        ' Rounds to half points. CInt rounds halves to even, so 22.5 becomes 22, giving 11.0.
        akt_schrift = CInt(eingabe * 2)
        Return CSng(akt_schrift / 2)
    End Function
#End Region

End Class
