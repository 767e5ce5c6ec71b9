' Defines the SOAP message shapes for one upload operation: a request carrying credentials,
' booking details, an image and a file name, and a response carrying a single string result. Both
' are wrapped message contracts, so each is serialized as one named wrapper element in the service
' namespace, with its child elements in the Order given on each member. Callers either use the
' full constructor or set the fields after the empty one.
Option Strict On
Option Explicit On


Namespace ZENVATO.ObsaNor
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="UploadBookingsWithPicture", WrapperNamespace:="http://service.example/", IsWrapped:=true)>  _
    Partial Public Class UploadBookingsWithPictureRequest
        
        ''' <summary>
        ''' The Order values 0 through 7 fix the element sequence inside the wrapper, so renumbering
        ''' or inserting a member changes the wire format the service receives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://service.example/", Order:=0)>  _
        Public Username As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://service.example/", Order:=1)>  _
        Public Password As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://service.example/", Order:=2)>  _
        Public UID As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://service.example/", Order:=3)>  _
        Public BookingDate As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://service.example/", Order:=4)>  _
        Public Serial As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://service.example/", Order:=5)>  _
        Public GPS As String
        
        ''' <summary>
        ''' The XmlElement DataType makes the serializer write the image bytes as base64 text inside
        ''' this element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://service.example/", Order:=6),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Bild() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://service.example/", Order:=7)>  _
        Public Filename As String
        
        ''' <summary>
        ''' Leaves every field Nothing until the caller assigns it.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Each argument goes to the field of the same name; Bild keeps a reference to the caller's
        ''' array, so later changes to that array show up in this request.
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
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="UploadBookingsWithPictureResponse", WrapperNamespace:="http://service.example/", IsWrapped:=true)>  _
    Partial Public Class UploadBookingsWithPictureResponse
        
        ''' <summary>
        ''' The service's answer arrives as one unparsed string; any structure in it is left to the
        ''' caller.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://service.example/", Order:=0)>  _
        Public UploadBookingsWithPictureResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UploadBookingsWithPictureResult As String)
            MyBase.New
            Me.UploadBookingsWithPictureResult = UploadBookingsWithPictureResult
        End Sub
    End Class
End Namespace
