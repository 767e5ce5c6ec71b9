Namespace ZENVATO.ObsaNor

    ''' <summary>
    ''' Service contract for the SOAP booking service. ConfigurationName is the key that endpoint
    ''' entries in the application configuration use to bind to this interface. Each member maps
    ''' one-to-one to a SOAP action URI.
    ''' </summary>
    <Global.System.ServiceModel.ServiceContractAttribute([Namespace]:="http://vendor.example/", ConfigurationName:="ZENVATO.ObsaNor.BTUnfcServiceSoap"), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Interface BTUnfcServiceSoap

        ''' <summary>
        ''' XmlSerializerFormat makes the messages use XmlSerializer, and SupportFaults lets SOAP
        ''' faults reach the caller as FaultException. Every argument, including the booking date
        ''' and GPS position, is a plain string, so the caller must format them the way the service
        ''' expects.
        ''' </summary>
        <Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True), _
         Global.System.ServiceModel.OperationContractAttribute(Action:="http://vendor.example/UploadBookings", ReplyAction:="*")> _
        Function UploadBookings(ByVal Username As String, ByVal Password As String, ByVal UID As String, ByVal BookingDate As String, ByVal Serial As String, ByVal GPS As String) As String

        ''' <summary>
        ''' Unlike the other operations, this one takes and returns wrapper types rather than loose
        ''' parameters. The picture travels as a byte array inside the request object, and the
        ''' client class adds a flattened overload for convenience.
        ''' </summary>
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://vendor.example/UploadBookingsWithPicture", ReplyAction:="*"), _
         Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function UploadBookingsWithPicture(ByVal request As UploadBookingsWithPictureRequest) As UploadBookingsWithPictureResponse

        ''' <summary>
        ''' DataSet results come back deserialized from the SOAP body, so table and column names are
        ''' whatever the service sends.
        ''' </summary>
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://vendor.example/CheckPointsByCustomer", ReplyAction:="*"), _
         Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function CheckPointsByCustomer(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As Global.System.Data.DataSet

        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://vendor.example/ReadCheckPointsByUID", ReplyAction:="*"), _
         Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function ReadCheckPointsByUID(ByVal Username As String, ByVal Password As String, ByVal UID As String) As String

        <Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True), _
         Global.System.ServiceModel.OperationContractAttribute(Action:="http://vendor.example/ReadUnreadBookings", ReplyAction:="*")> _
        Function ReadUnreadBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As Global.System.Data.DataSet

        ''' <summary>
        ''' Uses the same credentials and customer ID as ReadUnreadBookings, but returns only a
        ''' string.
        ''' </summary>
        <Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True), _
         Global.System.ServiceModel.OperationContractAttribute(Action:="http://vendor.example/UpdateUnreadBookings", ReplyAction:="*")> _
        Function UpdateUnreadBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As String

        ''' <summary>
        ''' The date range is sent as two strings without validation here, so the service decides
        ''' which format and bounds it accepts.
        ''' </summary>
        <Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True), _
         Global.System.ServiceModel.OperationContractAttribute(Action:="http://vendor.example/BookingsByCustomerDateFromDateTo", ReplyAction:="*")> _
        Function BookingsByCustomerDateFromDateTo(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String, ByVal DateFrom As String, ByVal DateTo As String) As Global.System.Data.DataSet

        ''' <summary>
        ''' Unlike its sibling operations, this one takes no customer ID, only the credentials.
        ''' </summary>
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://vendor.example/ReadUnregisteredBookings", ReplyAction:="*"), _
         Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function ReadUnregisteredBookings(ByVal Username As String, ByVal Password As String) As Global.System.Data.DataSet

        <Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True), _
         Global.System.ServiceModel.OperationContractAttribute(Action:="http://vendor.example/UpdateUnregisteredBookings", ReplyAction:="*")> _
        Function UpdateUnregisteredBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As String

        ''' <summary>
        ''' The picture comes back as a string, not as the byte array that the upload sends.
        ''' </summary>
        <Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True), _
         Global.System.ServiceModel.OperationContractAttribute(Action:="http://vendor.example/DownloadPictureByName", ReplyAction:="*")> _
        Function DownloadPictureByName(ByVal Username As String, ByVal Password As String, ByVal FileName As String) As String

        <Global.System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True), _
         Global.System.ServiceModel.OperationContractAttribute(Action:="http://vendor.example/DownloadPictureByBookingID", ReplyAction:="*")> _
        Function DownloadPictureByBookingID(ByVal Username As String, ByVal Password As String, ByVal ID As Integer) As String

    End Interface

    ''' <summary>
    ''' Proxy that forwards every contract call to the channel created by ClientBase. The channel
    ''' opens on the first call. After a communication error it is left in the Faulted state, and
    ''' the client must then be aborted and recreated rather than reused.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class BTUnfcServiceSoapClient
        Inherits Global.System.ServiceModel.ClientBase(Of BTUnfcServiceSoap)
        Implements BTUnfcServiceSoap

        ''' <summary>
        ''' Uses the only endpoint configured for this contract; ClientBase throws if none or
        ''' several are configured.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Selects a named endpoint entry from the configuration file.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Takes binding and behaviours from the named configuration entry, but sends to the given
        ''' address instead of the configured one.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As Global.System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Needs no configuration file at all; the caller supplies both binding and address.
        ''' </summary>
        Public Sub New(ByVal binding As Global.System.ServiceModel.Channels.Binding, ByVal remoteAddress As Global.System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        Public Function UploadBookings(ByVal Username As String, ByVal Password As String, ByVal UID As String, ByVal BookingDate As String, ByVal Serial As String, ByVal GPS As String) As String Implements BTUnfcServiceSoap.UploadBookings
            ' Exceptions from the channel, such as faults or timeouts, propagate unchanged to the
            ' caller.
            Return MyBase.Channel.UploadBookings(Username, Password, UID, BookingDate, Serial, GPS)
        End Function

        ''' <summary>
        ''' EditorBrowsable Advanced hides the wrapper-based form from IntelliSense so callers see
        ''' the flattened overload first.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function UploadBookingsWithPicture(ByVal request As UploadBookingsWithPictureRequest) As UploadBookingsWithPictureResponse Implements BTUnfcServiceSoap.UploadBookingsWithPicture
            Return MyBase.Channel.UploadBookingsWithPicture(request)
        End Function

        ''' <summary>
        ''' Flattened overload: copies the eight arguments into a request object and sends it
        ''' through the contract method. Bild may be Nothing; it is passed as is.
        ''' </summary>
        Public Function UploadBookingsWithPicture(ByVal Username As String, ByVal Password As String, ByVal UID As String, ByVal BookingDate As String, ByVal Serial As String, ByVal GPS As String, ByVal Bild() As Byte, ByVal Filename As String) As String
            Dim inValue As UploadBookingsWithPictureRequest = New UploadBookingsWithPictureRequest()
            inValue.Username = Username
            inValue.Password = Password
            inValue.UID = UID
            inValue.BookingDate = BookingDate
            inValue.Serial = Serial
            inValue.GPS = GPS
            inValue.Bild = Bild
            inValue.Filename = Filename
            ' The cast selects the contract member that takes the request object, so the call goes
            ' through the same channel path as the other operations.
            Dim retVal As UploadBookingsWithPictureResponse = CType(Me, BTUnfcServiceSoap).UploadBookingsWithPicture(inValue)
            ' Unwraps the single result string from the response wrapper.
            Return retVal.UploadBookingsWithPictureResult
        End Function

        Public Function CheckPointsByCustomer(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As Global.System.Data.DataSet Implements BTUnfcServiceSoap.CheckPointsByCustomer
            ' Returns the DataSet as deserialized; an empty result depends on what the service
            ' sends.
            Return MyBase.Channel.CheckPointsByCustomer(Username, Password, CustomerID)
        End Function

        Public Function ReadCheckPointsByUID(ByVal Username As String, ByVal Password As String, ByVal UID As String) As String Implements BTUnfcServiceSoap.ReadCheckPointsByUID
            Return MyBase.Channel.ReadCheckPointsByUID(Username, Password, UID)
        End Function

        Public Function ReadUnreadBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As Global.System.Data.DataSet Implements BTUnfcServiceSoap.ReadUnreadBookings
            ' Same credentials and customer ID as UpdateUnreadBookings; this call returns data,
            ' the other only a string.
            Return MyBase.Channel.ReadUnreadBookings(Username, Password, CustomerID)
        End Function

        Public Function UpdateUnreadBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As String Implements BTUnfcServiceSoap.UpdateUnreadBookings
            Return MyBase.Channel.UpdateUnreadBookings(Username, Password, CustomerID)
        End Function

        Public Function BookingsByCustomerDateFromDateTo(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String, ByVal DateFrom As String, ByVal DateTo As String) As Global.System.Data.DataSet Implements BTUnfcServiceSoap.BookingsByCustomerDateFromDateTo
            Return MyBase.Channel.BookingsByCustomerDateFromDateTo(Username, Password, CustomerID, DateFrom, DateTo)
        End Function

        Public Function ReadUnregisteredBookings(ByVal Username As String, ByVal Password As String) As Global.System.Data.DataSet Implements BTUnfcServiceSoap.ReadUnregisteredBookings
            Return MyBase.Channel.ReadUnregisteredBookings(Username, Password)
        End Function

        Public Function UpdateUnregisteredBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As String Implements BTUnfcServiceSoap.UpdateUnregisteredBookings
            ' Forwards unchanged; the meaning of the returned string is defined by the service.
            Return MyBase.Channel.UpdateUnregisteredBookings(Username, Password, CustomerID)
        End Function

        Public Function DownloadPictureByName(ByVal Username As String, ByVal Password As String, ByVal FileName As String) As String Implements BTUnfcServiceSoap.DownloadPictureByName
            Return MyBase.Channel.DownloadPictureByName(Username, Password, FileName)
        End Function

        Public Function DownloadPictureByBookingID(ByVal Username As String, ByVal Password As String, ByVal ID As Integer) As String Implements BTUnfcServiceSoap.DownloadPictureByBookingID
            ' The booking ID is the only integer argument in the contract; all others are strings.
            Return MyBase.Channel.DownloadPictureByBookingID(Username, Password, ID)
        End Function

    End Class

End Namespace
