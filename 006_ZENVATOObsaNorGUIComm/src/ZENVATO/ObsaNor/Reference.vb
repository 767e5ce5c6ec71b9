' Client-side proxy types for a SOAP booking service, built on the WCF ClientBase class. Most
' client methods pass their arguments straight to the channel created for the BTUnfcServiceSoap
' contract and return the service's String or DataSet result unchanged. The picture upload is the
' one operation that uses message contracts. Its flat overload packs eight arguments into an
' UploadBookingsWithPictureRequest, sends that through the contract-typed overload, and unwraps
' the single string from the UploadBookingsWithPictureResponse. ClientBase creates, opens and
' closes the underlying channel.
Option Strict On
Option Explicit On


Namespace ZENVATO.ObsaNor
    
    ''' <summary>
    ''' Request message for the picture upload. Because IsWrapped is true, all body members are
    ''' serialized inside one wrapper element, and their Order values fix the element sequence on
    ''' the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="UploadBookingsWithPicture", WrapperNamespace:="http://vendor.example/", IsWrapped:=true)>  _
    Public Class UploadBookingsWithPictureRequest
        
        ''' <summary>
        ''' Order 0 puts this element first inside the wrapper. Renumbering any Order value changes
        ''' the message layout the service receives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vendor.example/", Order:=0)>  _
        Public Username As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vendor.example/", Order:=1)>  _
        Public Password As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vendor.example/", Order:=2)>  _
        Public UID As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vendor.example/", Order:=3)>  _
        Public BookingDate As String
        
        ''' <summary>
        ''' Serial and GPS are sent as plain strings, so this code does no parsing or checking of
        ''' their format.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vendor.example/", Order:=4)>  _
        Public Serial As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vendor.example/", Order:=5)>  _
        Public GPS As String
        
        ''' <summary>
        ''' The base64Binary data type makes the serializer write the picture bytes as base64 text
        ''' in the SOAP body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vendor.example/", Order:=6),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Bild() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vendor.example/", Order:=7)>  _
        Public Filename As String
        
        ''' <summary>
        ''' An empty constructor lets the message be created first and filled field by field, as the
        ''' flat client overload does.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fills each field from its matching argument. The byte array is assigned, not copied, so
        ''' later changes to the caller's array are visible here.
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
    
    '''<summary>
    '''Message class for UploadBookingsWithPictureResponse
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="UploadBookingsWithPictureResponse", WrapperNamespace:="http://vendor.example/", IsWrapped:=true)>  _
    Public Class UploadBookingsWithPictureResponse
        
        ''' <summary>
        ''' The only body member. The flat upload overload in the client returns just this string.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vendor.example/", Order:=0)>  _
        Public UploadBookingsWithPictureResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UploadBookingsWithPictureResult As String)
            MyBase.New
            Me.UploadBookingsWithPictureResult = UploadBookingsWithPictureResult
        End Sub
    End Class
    
    '''<summary>
    '''BTUnfcServiceSoapClient
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class BTUnfcServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of ZENVATO.ObsaNor.BTUnfcServiceSoap)
        Implements ZENVATO.ObsaNor.BTUnfcServiceSoap
        
        ''' <summary>
        ''' Uses the endpoint configured for this contract in the application configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element from the configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named configuration but replaces its address with the given URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code from a binding and an address, with no configuration
        ''' file needed.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Plain upload without a picture. The six strings go to the channel unchanged, so the
        ''' caller must supply the date format the service expects.
        ''' </summary>
        Public Function UploadBookings(ByVal Username As String, ByVal Password As String, ByVal UID As String, ByVal BookingDate As String, ByVal Serial As String, ByVal GPS As String) As String Implements ZENVATO.ObsaNor.BTUnfcServiceSoap.UploadBookings
            Return MyBase.Channel.UploadBookings(Username, Password, UID, BookingDate, Serial, GPS)
        End Function
        
        ''' <summary>
        ''' Contract-level overload that sends the whole message object. Marking it Advanced hides
        ''' it from IntelliSense, which steers callers to the flat overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UploadBookingsWithPicture(ByVal request As ZENVATO.ObsaNor.UploadBookingsWithPictureRequest) As ZENVATO.ObsaNor.UploadBookingsWithPictureResponse Implements ZENVATO.ObsaNor.BTUnfcServiceSoap.UploadBookingsWithPicture
            Return MyBase.Channel.UploadBookingsWithPicture(request)
        End Function
        
        ''' <summary>
        ''' Flat overload that callers normally use. It has no Implements clause, so it is not part
        ''' of the contract and only wraps and unwraps the message.
        ''' </summary>
        Public Function UploadBookingsWithPicture(ByVal Username As String, ByVal Password As String, ByVal UID As String, ByVal BookingDate As String, ByVal Serial As String, ByVal GPS As String, ByVal Bild() As Byte, ByVal Filename As String) As String
            Dim inValue As ZENVATO.ObsaNor.UploadBookingsWithPictureRequest = New ZENVATO.ObsaNor.UploadBookingsWithPictureRequest
            inValue.Username = Username
            inValue.Password = Password
            inValue.UID = UID
            inValue.BookingDate = BookingDate
            inValue.Serial = Serial
            inValue.GPS = GPS
            inValue.Bild = Bild
            inValue.Filename = Filename
            ' Casting Me to the contract interface dispatches to the Implements-bound overload
            ' above, which sends the request over the channel.
            Dim retVal As ZENVATO.ObsaNor.UploadBookingsWithPictureResponse = CType(Me,ZENVATO.ObsaNor.BTUnfcServiceSoap).UploadBookingsWithPicture(inValue)
            Return retVal.UploadBookingsWithPictureResult
        End Function
        
        ''' <summary>
        ''' The service reply is deserialized into a DataSet. Its tables and columns come from the
        ''' service, not from this code.
        ''' </summary>
        Public Function CheckPointsByCustomer(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As System.Data.DataSet Implements ZENVATO.ObsaNor.BTUnfcServiceSoap.CheckPointsByCustomer
            Return MyBase.Channel.CheckPointsByCustomer(Username, Password, CustomerID)
        End Function
        
        Public Function ReadCheckPointsByUID(ByVal Username As String, ByVal Password As String, ByVal UID As String) As String Implements ZENVATO.ObsaNor.BTUnfcServiceSoap.ReadCheckPointsByUID
            Return MyBase.Channel.ReadCheckPointsByUID(Username, Password, UID)
        End Function
        
        Public Function ReadUnreadBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As System.Data.DataSet Implements ZENVATO.ObsaNor.BTUnfcServiceSoap.ReadUnreadBookings
            Return MyBase.Channel.ReadUnreadBookings(Username, Password, CustomerID)
        End Function
        
        Public Function UpdateUnreadBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As String Implements ZENVATO.ObsaNor.BTUnfcServiceSoap.UpdateUnreadBookings
            Return MyBase.Channel.UpdateUnreadBookings(Username, Password, CustomerID)
        End Function
        
        ''' <summary>
        ''' DateFrom and DateTo are passed as strings without checks, so their format and range are
        ''' left to the caller and the service.
        ''' </summary>
        Public Function BookingsByCustomerDateFromDateTo(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String, ByVal DateFrom As String, ByVal DateTo As String) As System.Data.DataSet Implements ZENVATO.ObsaNor.BTUnfcServiceSoap.BookingsByCustomerDateFromDateTo
            Return MyBase.Channel.BookingsByCustomerDateFromDateTo(Username, Password, CustomerID, DateFrom, DateTo)
        End Function
        
        ''' <summary>
        ''' Takes no CustomerID, unlike the matching UpdateUnregisteredBookings call, which needs
        ''' one.
        ''' </summary>
        Public Function ReadUnregisteredBookings(ByVal Username As String, ByVal Password As String) As System.Data.DataSet Implements ZENVATO.ObsaNor.BTUnfcServiceSoap.ReadUnregisteredBookings
            Return MyBase.Channel.ReadUnregisteredBookings(Username, Password)
        End Function
        
        Public Function UpdateUnregisteredBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As String Implements ZENVATO.ObsaNor.BTUnfcServiceSoap.UpdateUnregisteredBookings
            Return MyBase.Channel.UpdateUnregisteredBookings(Username, Password, CustomerID)
        End Function
        
        Public Function DownloadPictureByName(ByVal Username As String, ByVal Password As String, ByVal FileName As String) As String Implements ZENVATO.ObsaNor.BTUnfcServiceSoap.DownloadPictureByName
            Return MyBase.Channel.DownloadPictureByName(Username, Password, FileName)
        End Function
        
        ''' <summary>
        ''' Looks up the picture by an integer booking ID. The picture comes back as a String,
        ''' whereas the upload sends it as a Byte array.
        ''' </summary>
        Public Function DownloadPictureByBookingID(ByVal Username As String, ByVal Password As String, ByVal ID As Integer) As String Implements ZENVATO.ObsaNor.BTUnfcServiceSoap.DownloadPictureByBookingID
            Return MyBase.Channel.DownloadPictureByBookingID(Username, Password, ID)
        End Function
    End Class
End Namespace
