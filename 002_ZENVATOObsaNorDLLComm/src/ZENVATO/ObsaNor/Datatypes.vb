' Defines the WCF message contracts for one SOAP upload operation. The request carries
' credentials, identifiers, a date, a serial, GPS text, image bytes and a file name. The response
' carries a single string result. The wrapper names, the namespace and the Order values fix the
' XML element names and their sequence on the wire.
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace ZENVATO.ObsaNor
<System.Diagnostics.DebuggerStepThrough(), _
 MessageContract(WrapperName:="UploadBookingsWithPicture", WrapperNamespace:="http://vendor.example/", IsWrapped:=True), _
 System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0")> _
Public Class UploadBookingsWithPictureRequest
  Public Sub New()
  End Sub
  ''' <summary>
  ''' Copies each argument into the same-named field, in the same order as the Order values 0 to 7.
  ''' </summary>
  Public Sub New(ByVal Username As String, ByVal Password As String, ByVal UID As String, ByVal BookingDate As String, ByVal Serial As String, ByVal GPS As String, ByVal Bild() As Byte, ByVal Filename As String)
    MyBase.New
    Me.Username = Username
    Me.Password = Password
    Me.UID = UID
    Me.BookingDate = BookingDate
    Me.Serial = Serial
    Me.GPS = GPS
    Me.Bild = Bild
    Me.Filename = Filename
  End Sub
  ''' <summary>
  ''' Order sets each element's position inside the wrapper, so renumbering these fields changes the
  ''' XML the service receives.
  ''' </summary>
  <MessageBodyMember([Namespace]:="http://vendor.example/", Order:=0)> Public Username As String
  <MessageBodyMember([Namespace]:="http://vendor.example/", Order:=1)> Public Password As String
  <MessageBodyMember([Namespace]:="http://vendor.example/", Order:=2)> Public UID As String
  <MessageBodyMember([Namespace]:="http://vendor.example/", Order:=3)> Public BookingDate As String
  <MessageBodyMember([Namespace]:="http://vendor.example/", Order:=4)> Public Serial As String
  <MessageBodyMember([Namespace]:="http://vendor.example/", Order:=5)> Public GPS As String
  ''' <summary>
  ''' The image bytes are written as a single base64Binary text element.
  ''' </summary>
  <MessageBodyMember([Namespace]:="http://vendor.example/", Order:=6), XmlElement(DataType:="base64Binary")> Public Bild() As Byte
  <MessageBodyMember([Namespace]:="http://vendor.example/", Order:=7)> Public Filename As String
End Class

<System.Diagnostics.DebuggerStepThrough(), _
 MessageContract(WrapperName:="UploadBookingsWithPictureResponse", WrapperNamespace:="http://vendor.example/", IsWrapped:=True), _
 System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"), _
 System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class UploadBookingsWithPictureResponse
  Public Sub New()
  End Sub
  Public Sub New(ByVal UploadBookingsWithPictureResult As String)
    MyBase.New
    Me.UploadBookingsWithPictureResult = UploadBookingsWithPictureResult
  End Sub
  ''' <summary>
  ''' The only body member, so the reply's whole result is this one string inside the response
  ''' wrapper.
  ''' </summary>
  <MessageBodyMember([Namespace]:="http://vendor.example/", Order:=0)> Public UploadBookingsWithPictureResult As String
End Class

End Namespace
