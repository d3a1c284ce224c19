Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace TalvafenWS
    
    ''' <summary>
    ''' SOAP client proxy for the FS_WS service; each web method has a blocking call plus a
    ''' Begin/End pair.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="FS_WSSoap", [Namespace]:="http://tempuri.org/FS_WS/FS_WS")>  _
    Public Class FS_WS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Creating the proxy makes no network call, and Talvafen_WS builds one as a field
        ''' initializer, so its constructor's Url and certificate settings take effect before any
        ''' request.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Default address, replaced by Talvafen_WS.ChangeBaseAddress when an address is given.
            Me.Url = "http://localhost/FS_WS/FS_WS.asmx"
        End Sub
        
        ''' <summary>
        ''' Wrapped literal style: sFileName and DeviceID are sent as child elements inside a single
        ''' GetFile request element, in the order of the array passed to Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/FS_WS/FS_WS/GetFile", RequestNamespace:="http://tempuri.org/FS_WS/FS_WS", ResponseNamespace:="http://tempuri.org/FS_WS/FS_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFile(ByVal sFileName As String, ByVal DeviceID As String) As String
            ' Invoke returns the response values in an array; element 0 is the method's return
            ' value.
            Dim results() As Object = Me.Invoke("GetFile", New Object() {sFileName, DeviceID})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The IAsyncResult returned must be passed to EndGetFile to get the content or any
        ''' exception.
        ''' </summary>
        Public Function BeginGetFile(ByVal sFileName As String, ByVal DeviceID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke returns at once; the callback runs when the response arrives, and
            ' asyncState comes back through the IAsyncResult's AsyncState.
            Return Me.BeginInvoke("GetFile", New Object() {sFileName, DeviceID}, callback, asyncState)
        End Function
        
        Public Function EndGetFile(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits for the response if it has not yet arrived, and rethrows here any
            ' exception raised by the call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/FS_WS/FS_WS/PutFile", RequestNamespace:="http://tempuri.org/FS_WS/FS_WS", ResponseNamespace:="http://tempuri.org/FS_WS/FS_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PutFile(ByVal sFileName As String, ByVal DeviceID As String, ByVal Content As String) As Boolean
            ' The "PutFile" string must equal this method's name, because Invoke looks up the SOAP
            ' attributes of the calling method on this class by that name.
            Dim results() As Object = Me.Invoke("PutFile", New Object() {sFileName, DeviceID, Content})
            ' This Boolean is the server's own answer, and syncFiles deletes the local
            ' transact.xml only when it is True.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPutFile(ByVal sFileName As String, ByVal DeviceID As String, ByVal Content As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The whole upload content is placed in the request array here, and the same
            ' IAsyncResult must go to EndPutFile to read the server's answer.
            Return Me.BeginInvoke("PutFile", New Object() {sFileName, DeviceID, Content}, callback, asyncState)
        End Function
        
        Public Function EndPutFile(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' An exception from the upload surfaces here rather than in BeginPutFile.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The server timestamp is compared directly with the device's local last write time to
        ''' decide whether to download.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/FS_WS/FS_WS/GetFileDateTime", RequestNamespace:="http://tempuri.org/FS_WS/FS_WS", ResponseNamespace:="http://tempuri.org/FS_WS/FS_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileDateTime(ByVal sFileName As String, ByVal DeviceID As String) As Date
            Dim results() As Object = Me.Invoke("GetFileDateTime", New Object() {sFileName, DeviceID})
            ' Comparing two Date values uses their ticks and ignores Kind, so a server time from
            ' another zone is compared as if it were the device's local time.
            Return CType(results(0),Date)
        End Function
        
        Public Function BeginGetFileDateTime(ByVal sFileName As String, ByVal DeviceID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same method name and argument order as GetFileDateTime, so both forms send
            ' the same request.
            Return Me.BeginInvoke("GetFileDateTime", New Object() {sFileName, DeviceID}, callback, asyncState)
        End Function
        
        Public Function EndGetFileDateTime(ByVal asyncResult As System.IAsyncResult) As Date
            ' EndInvoke may be called only once per IAsyncResult, and only with a result from
            ' BeginGetFileDateTime on this proxy.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Date)
        End Function
    End Class
    
End Namespace
