Imports System.Runtime.InteropServices
Imports System.Windows.Forms
''' <summary>
''' Maps string ids to system-wide hotkeys of one form and raises HotKeyPressed with that id.
''' </summary>
Public Class CLsHotKey
    Implements IMessageFilter

#Region "Declare"

    Private mForm As Form
    Private Const WM_HOTKEY As Integer = &H312
#End Region

    Public Sub New(ByVal OwnerForm As Form)

        mForm = OwnerForm

        ' The filter sees messages in the application's message loop before they are dispatched to
        ' the form.
        Application.AddMessageFilter(Me)

    End Sub

#Region "HotKeys"

    ''' <summary>
    ''' The List of all HotKeys registered with this component
    ''' </summary>
    Private mHotKeyList As New Dictionary(Of Short, HotKeyObject)
    ''' <summary>
    ''' The List of all HotKey IDs registered with this component
    ''' </summary>
    Private mHotKeyIDList As New Dictionary(Of String, Short)

    Public Class HotKeyObject
        ''' <summary>
        ''' The Key to press
        ''' </summary>
        Public Property HotKey() As Keys
        ''' <summary>
        ''' The Modifier that has to be pressed
        ''' </summary>
        Public Property Modifier() As MODKEY
        ''' <summary>
        ''' The HotKeyID of this hotkey
        ''' </summary>
        Public Property HotKeyID() As String
        ''' <summary>
        ''' The atom assigned to this Id
        ''' </summary>
        Public Property AtomID() As Short

        Public Sub New(ByVal NewHotKey As Keys, _
                       ByVal NewModifier As CLsHotKey.MODKEY, _
                       ByVal NewHotKeyID As String)

            HotKey = NewHotKey
            Modifier = NewModifier
            HotKeyID = NewHotKeyID
        End Sub

    End Class

    ''' <summary>
    ''' These are flags and can be combined, e.g. MOD_CONTROL Or MOD_SHIFT = &amp;H6.
    ''' </summary>
    Public Enum MODKEY
        MOD_ALT = &H1
        MOD_CONTROL = &H2
        MOD_SHIFT = &H4
        MOD_WIN = &H8
        MOD_NONE = 0
        NONE = 0
        CTRL_NONE = 0
        SHIFT = MOD_SHIFT
        ALT = MOD_ALT
        CONTROL = MOD_CONTROL
        CTRL = MOD_CONTROL
        MOD_CTRL = MOD_CONTROL
    End Enum


    <DllImport("user32", EntryPoint:="RegisterHotKey", _
              CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, _
              ExactSpelling:=True)> _
    Private Overloads Shared Function RegisterHotKey(ByVal Hwnd As IntPtr, _
                         ByVal ID As Integer, _
                         ByVal Modifiers As Integer, _
                         ByVal Key As Integer) As Integer

    End Function
    <DllImport("user32", EntryPoint:="UnregisterHotKey", _
              CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, _
              ExactSpelling:=True)> _
    Private Overloads Shared Function UnregisterHotKey(ByVal Hwnd As IntPtr, _
                         ByVal ID As Integer) As Integer
    End Function
    <DllImport("kernel32", EntryPoint:="GlobalAddAtomA", _
              CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, _
              ExactSpelling:=True)> _
    Private Shared Function GlobalAddAtom( _
                         ByVal IDString As String) As Short
    End Function
    <DllImport("kernel32", EntryPoint:="GlobalDeleteAtom", _
              CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, _
              ExactSpelling:=True)> _
    Private Shared Function GlobalDeleteAtom( _
                         ByVal Atom As Short) As Short
    End Function

    ''' <summary>
    ''' Used to add a Hotkey
    ''' </summary>
    ''' <param name="KeyCode">The code of the key to press</param>
    ''' <param name="Modifiers">The modifier key to press</param>
    ''' <param name="HotKeyID">Your own id, you will need this id later as an argument for the Hotkey-pressed event</param>
    ''' <remarks>Can be called any time you want to assign a new hotkey</remarks>
    Public Sub AddHotKey(ByVal KeyCode As Keys, _
                         ByVal Modifiers As MODKEY, _
                         ByVal HotKeyID As String)
        Dim FormID As Short

        With mHotKeyIDList
            ' A repeated HotKeyID keeps its first key and modifier. The new values are ignored.
            If .ContainsKey(HotKeyID) Then
                Exit Sub
            End If
        End With

        ' The atom returned for the HotKeyID string serves as the numeric id for RegisterHotKey
        ' and as the key of mHotKeyList, so WM_HOTKEY can be traced back to the HotKeyID.
        FormID = GlobalAddAtom(HotKeyID)

        Try
            mHotKeyIDList.Add(HotKeyID, FormID)

            mHotKeyList.Add(FormID, New HotKeyObject(KeyCode, Modifiers, HotKeyID))

            ' The hotkey is bound to the owner form's window handle.
            If RegisterHotKey(mForm.Handle, _
                           FormID, _
                           mHotKeyList(FormID).Modifier, _
                           mHotKeyList(FormID).HotKey) = 0 Then
                mHotKeyList.Remove(FormID)
                mHotKeyIDList.Remove(HotKeyID)
                GlobalDeleteAtom(FormID)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Used to remove a HotKey
    ''' </summary>
    ''' <remarks>Can be called any time when you want to remove a Hotkey by using its ID</remarks>
    Public Sub RemoveHotKey(ByVal HotKeyID As String)

        With mHotKeyIDList
            If Not .ContainsKey(HotKeyID) Then
                Exit Sub
            End If
        End With

        Try
            Dim FormID As Short = mHotKeyIDList(HotKeyID)

            ' Both maps are cleared before unregistering, so later lookups by this atom fail.
            mHotKeyIDList.Remove(HotKeyID)

            mHotKeyList.Remove(FormID)

            UnregisterHotKey(mForm.Handle, _
                             FormID)

            ' The atom is deleted last because its value is the id the hotkey was registered
            ' under.
            GlobalDeleteAtom(FormID)
        Catch ex As Exception

        End Try

    End Sub
    Public Event HotKeyPressed(ByVal HotKeyID As String)

#End Region

    Private Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        If m.Msg = WM_HOTKEY Then
            Try
                ' WParam carries the id given at registration, which is the atom. A press arriving
                ' after RemoveHotKey finds no entry and raises nothing.
                RaiseEvent HotKeyPressed(mHotKeyList(CShort(m.WParam)).HotKeyID)
            Catch ex As Exception

            End Try

        End If
        ' Returning False lets the message still reach the form and any other filters.
        Return False
    End Function

End Class
