' A client for a SOAP web service. Each remote operation is offered as a blocking method and as
' two Async overloads, and all of them go through the base class Invoke or InvokeAsync. Blocking
' calls unpack the returned object array into the return value and any ByRef outputs. Async calls
' hand over a cached callback, which turns the base InvokeCompletedEventArgs into a typed
' completion event whose args class reads the same array by position. Url and
' UseDefaultCredentials are shadowed so that default credentials switched on for a local endpoint
' are switched off when the endpoint moves, unless a caller set them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ServiceReference
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebServiceSoap", [Namespace]:="http://www.zalvora.com/")>  _
    Partial Public Class WebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback handed to InvokeAsync for Login. It stays Nothing until the first LoginAsync
        ''' call, and that one delegate is reused for every later call. The other OperationCompleted
        ''' fields below follow the same pattern for their own operations.
        ''' </summary>
        Private LoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FilesInOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GPSInOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TripInOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SubInOperationCompleted As System.Threading.SendOrPostCallback
        
        Private StateEditOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteAllTableOperationCompleted As System.Threading.SendOrPostCallback
        
        Private websetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ClassGetOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Turns True once UseDefaultCredentials has been assigned through the shadowed property,
        ''' or once the constructor finds a non-local Url. While it is False, the Url setter may
        ''' clear default credentials that were switched on only because the endpoint was local.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The endpoint comes from application settings. Only a local address (see
        ''' IsLocalFileSystemWebService) gets default credentials automatically.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowed setter, so the credential rule already
            ' applies to this first address.
            Me.Url = My.MySettings.Default.iDiary4D_com_zalvora_www_WebService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed property, which sets the flag True. The next line
                ' must come after it, resetting the flag so the switch counts as automatic and a
                ' later move to a remote Url can undo it. In the other order the flag would be
                ' left True.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the flag is set True from the start, so later Url changes
                ' never touch UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The first test reads the old address still held in MyBase.Url, so this check has
                ' to run before the assignment below overwrites it.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes to MyBase rather than Me so the flag stays False. Going through
                    ' the shadowed property would mark the setting explicit and stop any later
                    ' automatic change.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even of the value already set, marks the setting explicit. From then on
        ''' the Url setter leaves it alone.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is stored first and then the flag is raised, so a reader never
                ' sees the flag set without the new value.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Completion events for the Async methods. Each is raised from its matching
        ''' On...OperationCompleted callback, and only if a handler is attached when the call
        ''' finishes.
        ''' </summary>
        Public Event LoginCompleted As LoginCompletedEventHandler
        
        Public Event FilesInCompleted As FilesInCompletedEventHandler
        
        Public Event GPSInCompleted As GPSInCompletedEventHandler
        
        Public Event TripInCompleted As TripInCompletedEventHandler
        
        Public Event SubInCompleted As SubInCompletedEventHandler
        
        Public Event StateEditCompleted As StateEditCompletedEventHandler
        
        Public Event DeleteAllTableCompleted As DeleteAllTableCompletedEventHandler
        
        Public Event websetCompleted As websetCompletedEventHandler
        
        Public Event ClassGetCompleted As ClassGetCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call. It returns only after the response arrives, and a SOAP fault or transport
        ''' failure comes out of Invoke as an exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zalvora.com/Login", RequestNamespace:="http://www.zalvora.com/", ResponseNamespace:="http://www.zalvora.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal username As String, ByVal password As String, ByRef ftpname As String, ByRef ftpword As String, ByRef user As String, ByRef remaining As String, ByRef fip As String, ByRef uselanguage As String) As String
            ' The ByRef arguments are sent with their current values too. Invoke returns the
            ' function result at index 0, followed by the out values in parameter order.
            Dim results() As Object = Me.Invoke("Login", New Object() {username, password, ftpname, ftpword, user, remaining, fip, uselanguage})
            ' Example: results(1) goes into ftpname and results(6) into uselanguage. Because
            ' Invoke throws first on failure, the caller's variables change only after a
            ' successful reply.
            ftpname = CType(results(1),String)
            ftpword = CType(results(2),String)
            user = CType(results(3),String)
            remaining = CType(results(4),String)
            fip = CType(results(5),String)
            uselanguage = CType(results(6),String)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the completion events of overlapping calls cannot be
        ''' told apart by UserState.
        ''' </summary>
        Public Overloads Sub LoginAsync(ByVal username As String, ByVal password As String, ByVal ftpname As String, ByVal ftpword As String, ByVal user As String, ByVal remaining As String, ByVal fip As String, ByVal uselanguage As String)
            Me.LoginAsync(username, password, ftpname, ftpword, user, remaining, fip, uselanguage, Nothing)
        End Sub
        
        ''' <summary>
        ''' ftpname through uselanguage are sent ByVal here. Their returned values come back through
        ''' LoginCompletedEventArgs, not through these arguments.
        ''' </summary>
        Public Overloads Sub LoginAsync(ByVal username As String, ByVal password As String, ByVal ftpname As String, ByVal ftpword As String, ByVal user As String, ByVal remaining As String, ByVal fip As String, ByVal uselanguage As String, ByVal userState As Object)
            ' The delegate is created once and then reused, so repeated calls do not allocate a
            ' new callback.
            If (Me.LoginOperationCompleted Is Nothing) Then
                Me.LoginOperationCompleted = AddressOf Me.OnLoginOperationCompleted
            End If
            ' Returns at once. The reply is handled later by OnLoginOperationCompleted.
            Me.InvokeAsync("Login", New Object() {username, password, ftpname, ftpword, user, remaining, fip, uselanguage}, Me.LoginOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class completion args for Login, whether the call succeeded, failed or
        ''' was cancelled.
        ''' </summary>
        Private Sub OnLoginOperationCompleted(ByVal arg As Object)
            ' LoginCompletedEvent is the backing field Visual Basic creates for the LoginCompleted
            ' event. When it is Nothing, no handler is attached and the results are dropped.
            If (Not (Me.LoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed along rather than thrown here. The typed
                ' properties of the args throw when a handler reads them.
                RaiseEvent LoginCompleted(Me, New LoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' No return value is declared, so the array returned by Invoke is ignored. The DataTable
        ''' travels inside the request body.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zalvora.com/FilesIn", RequestNamespace:="http://www.zalvora.com/", ResponseNamespace:="http://www.zalvora.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub FilesIn(ByVal userid As String, ByVal sub_id As String, ByVal APfiles As System.Data.DataTable, ByVal coverFileName As String, ByVal coverPID As String)
            Me.Invoke("FilesIn", New Object() {userid, sub_id, APfiles, coverFileName, coverPID})
        End Sub
        
        Public Overloads Sub FilesInAsync(ByVal userid As String, ByVal sub_id As String, ByVal APfiles As System.Data.DataTable, ByVal coverFileName As String, ByVal coverPID As String)
            Me.FilesInAsync(userid, sub_id, APfiles, coverFileName, coverPID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-callback pattern as LoginAsync. Completion is reported through
        ''' FilesInCompleted.
        ''' </summary>
        Public Overloads Sub FilesInAsync(ByVal userid As String, ByVal sub_id As String, ByVal APfiles As System.Data.DataTable, ByVal coverFileName As String, ByVal coverPID As String, ByVal userState As Object)
            If (Me.FilesInOperationCompleted Is Nothing) Then
                Me.FilesInOperationCompleted = AddressOf Me.OnFilesInOperationCompleted
            End If
            Me.InvokeAsync("FilesIn", New Object() {userid, sub_id, APfiles, coverFileName, coverPID}, Me.FilesInOperationCompleted, userState)
        End Sub
        
        Private Sub OnFilesInOperationCompleted(ByVal arg As Object)
            If (Not (Me.FilesInCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Plain AsyncCompletedEventArgs is enough here because FilesIn has no results to
                ' expose.
                RaiseEvent FilesInCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as FilesIn: a DataTable goes out and nothing comes back, so the only sign of
        ''' failure is an exception from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zalvora.com/GPSIn", RequestNamespace:="http://www.zalvora.com/", ResponseNamespace:="http://www.zalvora.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub GPSIn(ByVal userid As String, ByVal trip_id As String, ByVal APdt As System.Data.DataTable)
            Me.Invoke("GPSIn", New Object() {userid, trip_id, APdt})
        End Sub
        
        Public Overloads Sub GPSInAsync(ByVal userid As String, ByVal trip_id As String, ByVal APdt As System.Data.DataTable)
            Me.GPSInAsync(userid, trip_id, APdt, Nothing)
        End Sub
        
        Public Overloads Sub GPSInAsync(ByVal userid As String, ByVal trip_id As String, ByVal APdt As System.Data.DataTable, ByVal userState As Object)
            If (Me.GPSInOperationCompleted Is Nothing) Then
                Me.GPSInOperationCompleted = AddressOf Me.OnGPSInOperationCompleted
            End If
            ' Arguments are packed in the same order as in the blocking GPSIn. The order must
            ' match the SOAP message parameters.
            Me.InvokeAsync("GPSIn", New Object() {userid, trip_id, APdt}, Me.GPSInOperationCompleted, userState)
        End Sub
        
        Private Sub OnGPSInOperationCompleted(ByVal arg As Object)
            If (Not (Me.GPSInCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GPSInCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' timezone is the only non-string argument. The reply's single string is at index 0 of the
        ''' result array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zalvora.com/TripIn", RequestNamespace:="http://www.zalvora.com/", ResponseNamespace:="http://www.zalvora.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TripIn(ByVal sub_id As String, ByVal tripname As String, ByVal starttime As String, ByVal endtime As String, ByVal timezone As Double) As String
            Dim results() As Object = Me.Invoke("TripIn", New Object() {sub_id, tripname, starttime, endtime, timezone})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub TripInAsync(ByVal sub_id As String, ByVal tripname As String, ByVal starttime As String, ByVal endtime As String, ByVal timezone As Double)
            Me.TripInAsync(sub_id, tripname, starttime, endtime, timezone, Nothing)
        End Sub
        
        Public Overloads Sub TripInAsync(ByVal sub_id As String, ByVal tripname As String, ByVal starttime As String, ByVal endtime As String, ByVal timezone As Double, ByVal userState As Object)
            If (Me.TripInOperationCompleted Is Nothing) Then
                Me.TripInOperationCompleted = AddressOf Me.OnTripInOperationCompleted
            End If
            ' timezone is boxed into the object array, like the string arguments.
            Me.InvokeAsync("TripIn", New Object() {sub_id, tripname, starttime, endtime, timezone}, Me.TripInOperationCompleted, userState)
        End Sub
        
        Private Sub OnTripInOperationCompleted(ByVal arg As Object)
            If (Not (Me.TripInCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' TripInCompletedEventArgs keeps the whole result array, and its Result property
                ' reads index 0.
                RaiseEvent TripInCompleted(Me, New TripInCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Five strings in, one string out at index 0. There are no ByRef outputs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zalvora.com/SubIn", RequestNamespace:="http://www.zalvora.com/", ResponseNamespace:="http://www.zalvora.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SubIn(ByVal useracount As String, ByVal subname As String, ByVal submemo As String, ByVal subkind As String, ByVal uselanguage As String) As String
            Dim results() As Object = Me.Invoke("SubIn", New Object() {useracount, subname, submemo, subkind, uselanguage})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SubInAsync(ByVal useracount As String, ByVal subname As String, ByVal submemo As String, ByVal subkind As String, ByVal uselanguage As String)
            Me.SubInAsync(useracount, subname, submemo, subkind, uselanguage, Nothing)
        End Sub
        
        Public Overloads Sub SubInAsync(ByVal useracount As String, ByVal subname As String, ByVal submemo As String, ByVal subkind As String, ByVal uselanguage As String, ByVal userState As Object)
            If (Me.SubInOperationCompleted Is Nothing) Then
                Me.SubInOperationCompleted = AddressOf Me.OnSubInOperationCompleted
            End If
            ' Argument order follows the blocking SubIn exactly.
            Me.InvokeAsync("SubIn", New Object() {useracount, subname, submemo, subkind, uselanguage}, Me.SubInOperationCompleted, userState)
        End Sub
        
        Private Sub OnSubInOperationCompleted(ByVal arg As Object)
            If (Not (Me.SubInCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SubInCompleted(Me, New SubInCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Call with a single argument and no reply. sd is forwarded unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zalvora.com/StateEdit", RequestNamespace:="http://www.zalvora.com/", ResponseNamespace:="http://www.zalvora.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub StateEdit(ByVal sd As String)
            Me.Invoke("StateEdit", New Object() {sd})
        End Sub
        
        Public Overloads Sub StateEditAsync(ByVal sd As String)
            Me.StateEditAsync(sd, Nothing)
        End Sub
        
        Public Overloads Sub StateEditAsync(ByVal sd As String, ByVal userState As Object)
            If (Me.StateEditOperationCompleted Is Nothing) Then
                Me.StateEditOperationCompleted = AddressOf Me.OnStateEditOperationCompleted
            End If
            Me.InvokeAsync("StateEdit", New Object() {sd}, Me.StateEditOperationCompleted, userState)
        End Sub
        
        Private Sub OnStateEditOperationCompleted(ByVal arg As Object)
            If (Not (Me.StateEditCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent StateEditCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' No reply is returned, so the only result is success or an exception from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zalvora.com/DeleteAllTable", RequestNamespace:="http://www.zalvora.com/", ResponseNamespace:="http://www.zalvora.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub DeleteAllTable(ByVal userid As String, ByVal subid As String)
            Me.Invoke("DeleteAllTable", New Object() {userid, subid})
        End Sub
        
        Public Overloads Sub DeleteAllTableAsync(ByVal userid As String, ByVal subid As String)
            Me.DeleteAllTableAsync(userid, subid, Nothing)
        End Sub
        
        Public Overloads Sub DeleteAllTableAsync(ByVal userid As String, ByVal subid As String, ByVal userState As Object)
            If (Me.DeleteAllTableOperationCompleted Is Nothing) Then
                Me.DeleteAllTableOperationCompleted = AddressOf Me.OnDeleteAllTableOperationCompleted
            End If
            Me.InvokeAsync("DeleteAllTable", New Object() {userid, subid}, Me.DeleteAllTableOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteAllTableOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteAllTableCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteAllTableCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no arguments, so an array with upper bound -1 (zero elements) is sent. The string
        ''' reply is at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zalvora.com/webset", RequestNamespace:="http://www.zalvora.com/", ResponseNamespace:="http://www.zalvora.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function webset() As String
            Dim results() As Object = Me.Invoke("webset", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub websetAsync()
            Me.websetAsync(Nothing)
        End Sub
        
        Public Overloads Sub websetAsync(ByVal userState As Object)
            If (Me.websetOperationCompleted Is Nothing) Then
                Me.websetOperationCompleted = AddressOf Me.OnwebsetOperationCompleted
            End If
            ' Same empty argument array as the blocking call.
            Me.InvokeAsync("webset", New Object(-1) {}, Me.websetOperationCompleted, userState)
        End Sub
        
        Private Sub OnwebsetOperationCompleted(ByVal arg As Object)
            If (Not (Me.websetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent websetCompleted(Me, New websetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' list1 and list2 are sent with their current values and then replaced by results(1) and
        ''' results(2). The function result is at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.zalvora.com/ClassGet", RequestNamespace:="http://www.zalvora.com/", ResponseNamespace:="http://www.zalvora.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ClassGet(ByVal APINI As String, ByRef list1 As String, ByRef list2 As String) As String
            Dim results() As Object = Me.Invoke("ClassGet", New Object() {APINI, list1, list2})
            list1 = CType(results(1),String)
            list2 = CType(results(2),String)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' list1 and list2 are only inputs here. Their returned values are read from
        ''' ClassGetCompletedEventArgs.list1 and list2.
        ''' </summary>
        Public Overloads Sub ClassGetAsync(ByVal APINI As String, ByVal list1 As String, ByVal list2 As String)
            Me.ClassGetAsync(APINI, list1, list2, Nothing)
        End Sub
        
        Public Overloads Sub ClassGetAsync(ByVal APINI As String, ByVal list1 As String, ByVal list2 As String, ByVal userState As Object)
            If (Me.ClassGetOperationCompleted Is Nothing) Then
                Me.ClassGetOperationCompleted = AddressOf Me.OnClassGetOperationCompleted
            End If
            Me.InvokeAsync("ClassGet", New Object() {APINI, list1, list2}, Me.ClassGetOperationCompleted, userState)
        End Sub
        
        Private Sub OnClassGetOperationCompleted(ByVal arg As Object)
            If (Not (Me.ClassGetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ClassGetCompleted(Me, New ClassGetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending call that was started with this
        ''' same userState object. That call's completion event then reports Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address counts as not local, so the constructor and Url setter can call
            ' this before any Url is set.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A non-empty string that is not an absolute URI makes the Uri constructor throw. That
            ' exception propagates to the constructor or to the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Handler type for LoginCompleted. Its args carry the return value and all six out values.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class LoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw array from InvokeCompletedEventArgs.Results, laid out like the blocking Login: index
        ''' 0 holds the return value and indexes 1 to 6 hold the out values in parameter order.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as OnLoginOperationCompleted, creates these
        ''' args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error if the call
        ''' failed, or an InvalidOperationException if it was cancelled. A result is therefore read
        ''' only after a successful call.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
        
        ''' <summary>
        ''' Each property below reads one fixed slot. The index must stay in step with the order of
        ''' the ByRef parameters of Login.
        ''' </summary>
        Public ReadOnly Property ftpname() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property ftpword() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property
        
        Public ReadOnly Property user() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(3),String)
            End Get
        End Property
        
        Public ReadOnly Property remaining() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(4),String)
            End Get
        End Property
        
        Public ReadOnly Property fip() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(5),String)
            End Get
        End Property
        
        Public ReadOnly Property uselanguage() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 6 is the last slot, matching the sixth ByRef parameter of Login.
                Return CType(Me.results(6),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' FilesIn returns nothing, so its handler receives plain AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub FilesInCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' GPSIn also returns nothing and uses plain AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GPSInCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' Handler type for TripInCompleted. Its args expose the string returned by TripIn.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub TripInCompletedEventHandler(ByVal sender As Object, ByVal e As TripInCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class TripInCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result array from the async TripIn call. Only index 0 is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws instead of returning if the call failed or was cancelled.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler type for SubInCompleted. Its args expose the string returned by SubIn.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub SubInCompletedEventHandler(ByVal sender As Object, ByVal e As SubInCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SubInCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result array from the async SubIn call. Only index 0 is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws instead of returning if the call failed or was cancelled.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' StateEdit returns nothing, so its handler receives plain AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub StateEditCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' DeleteAllTable returns nothing, so its handler receives plain AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub DeleteAllTableCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' Handler type for websetCompleted. Its args expose the string returned by webset.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub websetCompletedEventHandler(ByVal sender As Object, ByVal e As websetCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class websetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result array from the async webset call. Only index 0 is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws instead of returning if the call failed or was cancelled.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler type for ClassGetCompleted. Its args expose the return value plus list1 and list2.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub ClassGetCompletedEventHandler(ByVal sender As Object, ByVal e As ClassGetCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ClassGetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Laid out like the blocking ClassGet: index 0 holds the return value, index 1 holds list1
        ''' and index 2 holds list2.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Each property checks for failure or cancellation first, so reading any of the three
        ''' after an error throws.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
        
        ''' <summary>
        ''' The returned list1 value, which the blocking ClassGet writes back into its ByRef
        ''' argument.
        ''' </summary>
        Public ReadOnly Property list1() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        ''' <summary>
        ''' The returned list2 value from index 2, the last slot in the array.
        ''' </summary>
        Public ReadOnly Property list2() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
End Namespace
