' A WCF client for a SOAP booking service contract. Each contract method forwards its arguments to
' the channel that ClientBase creates and manages, and hands back the service's reply unchanged.
' The constructors only decide which endpoint configuration, binding or address that channel uses.
' The one exception is the picture upload: a convenience overload packs its arguments into a
' request message, sends it through the contract method, and unwraps the result string. User name
' and password travel as ordinary parameters on every call, so the proxy keeps no login state
' between calls.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.ServiceModel


Namespace ZENVATO.ObsaNor
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these thin forwarding methods, so stepping
    ''' into a call leads straight to the channel invocation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class BTUnfcServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of BTUnfcServiceSoap)
        Implements BTUnfcServiceSoap
        
        ''' <summary>
        ''' With no arguments, ClientBase looks in the application configuration for the client
        ''' endpoint whose contract is this service interface. Creating or using the proxy fails if
        ''' there is no such endpoint, or more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks a named client endpoint from configuration, taking its binding and address from
        ''' there.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the named endpoint's binding and behaviours but replaces its configured address
        ''' with this URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file at all, because the caller supplies both the binding and the
        ''' address in code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Like every forwarding method here, any SOAP fault or transport error raised by the
        ''' service reaches the caller as an exception, and the returned string is whatever the
        ''' service sends back.
        ''' </summary>
        Public Function UploadBookings(ByVal Username As String, ByVal Password As String, ByVal UID As String, ByVal BookingDate As String, ByVal Serial As String, ByVal GPS As String) As String Implements BTUnfcServiceSoap.UploadBookings
            Return MyBase.Channel.UploadBookings(Username, Password, UID, BookingDate, Serial, GPS)
        End Function
        
        ''' <summary>
        ''' The message-contract form of the picture upload, marked Advanced so code completion
        ''' steers callers towards the flat overload below. It forwards the whole request object to
        ''' the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UploadBookingsWithPicture(ByVal request As UploadBookingsWithPictureRequest) As UploadBookingsWithPictureResponse Implements BTUnfcServiceSoap.UploadBookingsWithPicture
            Return MyBase.Channel.UploadBookingsWithPicture(request)
        End Function
        
        ''' <summary>
        ''' Bild is the raw picture bytes and Filename travels alongside them, both placed as fields
        ''' on the request message together with the booking fields.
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
            ' Casting Me to the contract interface calls the Implements method above, so the
            ' packed request goes out over the same channel as every other call.
            Dim retVal As UploadBookingsWithPictureResponse = CType(Me, BTUnfcServiceSoap).UploadBookingsWithPicture(inValue)
            ' Only the result string is kept from the response wrapper; the caller never sees the
            ' response object itself.
            Return retVal.UploadBookingsWithPictureResult
        End Function
        
        ''' <summary>
        ''' The service returns a DataSet, which is deserialized from the SOAP reply with its tables
        ''' and rows as the service defines them.
        ''' </summary>
        Public Function CheckPointsByCustomer(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As System.Data.DataSet Implements BTUnfcServiceSoap.CheckPointsByCustomer
            Return MyBase.Channel.CheckPointsByCustomer(Username, Password, CustomerID)
        End Function
        
        Public Function ReadCheckPointsByUID(ByVal Username As String, ByVal Password As String, ByVal UID As String) As String Implements BTUnfcServiceSoap.ReadCheckPointsByUID
            Return MyBase.Channel.ReadCheckPointsByUID(Username, Password, UID)
        End Function
        
        Public Function ReadUnreadBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As System.Data.DataSet Implements BTUnfcServiceSoap.ReadUnreadBookings
            Return MyBase.Channel.ReadUnreadBookings(Username, Password, CustomerID)
        End Function
        
        Public Function UpdateUnreadBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As String Implements BTUnfcServiceSoap.UpdateUnreadBookings
            Return MyBase.Channel.UpdateUnreadBookings(Username, Password, CustomerID)
        End Function
        
        Public Function BookingsByCustomerDateFromDateTo(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String, ByVal DateFrom As String, ByVal DateTo As String) As System.Data.DataSet Implements BTUnfcServiceSoap.BookingsByCustomerDateFromDateTo
            Return MyBase.Channel.BookingsByCustomerDateFromDateTo(Username, Password, CustomerID, DateFrom, DateTo)
        End Function
        
        Public Function ReadUnregisteredBookings(ByVal Username As String, ByVal Password As String) As System.Data.DataSet Implements BTUnfcServiceSoap.ReadUnregisteredBookings
            Return MyBase.Channel.ReadUnregisteredBookings(Username, Password)
        End Function
        
        Public Function UpdateUnregisteredBookings(ByVal Username As String, ByVal Password As String, ByVal CustomerID As String) As String Implements BTUnfcServiceSoap.UpdateUnregisteredBookings
            Return MyBase.Channel.UpdateUnregisteredBookings(Username, Password, CustomerID)
        End Function
        
        Public Function DownloadPictureByName(ByVal Username As String, ByVal Password As String, ByVal FileName As String) As String Implements BTUnfcServiceSoap.DownloadPictureByName
            Return MyBase.Channel.DownloadPictureByName(Username, Password, FileName)
        End Function
        
        ''' <summary>
        ''' Unlike the other lookups, the booking is chosen by an integer ID rather than a string
        ''' key.
        ''' </summary>
        Public Function DownloadPictureByBookingID(ByVal Username As String, ByVal Password As String, ByVal ID As Integer) As String Implements BTUnfcServiceSoap.DownloadPictureByBookingID
            Return MyBase.Channel.DownloadPictureByBookingID(Username, Password, ID)
        End Function
        
        Public Function ReadInventarByUID(ByVal Username As String, ByVal Password As String, ByVal UID As String) As String Implements BTUnfcServiceSoap.ReadInventarByUID
            Return MyBase.Channel.ReadInventarByUID(Username, Password, UID)
        End Function
        
        Public Function CheckIDENTAByUID(ByVal Username As String, ByVal Password As String, ByVal UID As String) As String Implements BTUnfcServiceSoap.CheckIDENTAByUID
            Return MyBase.Channel.CheckIDENTAByUID(Username, Password, UID)
        End Function
    End Class
End Namespace
