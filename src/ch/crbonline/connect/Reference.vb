' A SOAP client for a remote licence service. LicenceService sends requests to that service, and
' the data classes below are what the XML serializer builds from its responses. A blocking call
' puts its in-arguments into an Object array and calls Invoke. Invoke returns an array whose slot
' 0 is the return value, with any ByRef outputs after it. The Async variants post completion to a
' per-operation SendOrPostCallback, which wraps the raw results in typed event args and raises the
' matching event. Url and UseDefaultCredentials share one flag, so a credential setting made only
' because the endpoint is local can be undone when the endpoint moves to another host.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ch.crbonline.connect

    ''' <summary>
    ''' Client proxy for the service's five operations. Each operation has a blocking method, two
    ''' Async overloads, a private completion handler and a Completed event. Endpoint and credential
    ''' handling is layered over the base protocol class through the shadowed Url and
    ''' UseDefaultCredentials.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="LicenceServiceSoap", [Namespace]:="http://www.licensing.example/licenses")>  _
    Public Class LicenceService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Completion callback for getLicenceUnlockInfoAsync. It is created on the first
        ''' asynchronous call and reused afterwards, so repeated calls do not allocate a new
        ''' delegate each time.
        ''' </summary>
        Private getLicenceUnlockInfoOperationCompleted As System.Threading.SendOrPostCallback

        Private getLicenceInfoOperationCompleted As System.Threading.SendOrPostCallback

        Private getLicenceIDsOperationCompleted As System.Threading.SendOrPostCallback

        Private getSubscribedWorkStationsOperationCompleted As System.Threading.SendOrPostCallback

        Private unSubscribeWorkStationOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' False only while UseDefaultCredentials holds a value the constructor chose for a local
        ''' endpoint. Any assignment through the public UseDefaultCredentials makes it True, and
        ''' from then on the Url setter leaves the credentials alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' Takes the endpoint from the application settings and picks credentials from it. A local
        ''' address gets the current user's default credentials, marked as not explicit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter below, so that setter's
            ' credential check also runs during construction.
            Me.Url = Global.WelteRel.My.MySettings.Default.WelteRel_ch_crbonline_connect_LicenceService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed property, which sets the flag to True. The next
                ' line must therefore come after it to mark the choice as implicit; in the other
                ' order the Url setter would never reset it.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local endpoint keeps the base default credentials, and the flag becomes
                ' True so that later Url changes never alter them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows the base Url so that moving from a local endpoint to a remote one can clear
        ''' default credentials the constructor turned on by itself.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three must hold: the current address is local, credentials were set only
                ' implicitly, and the new address is not local. Example: moving from
                ' localhost:8080 to a remote host turns credentials off. Moving from
                ' localhost:8080 to localhost:9090 leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes through MyBase rather than Me, so the flag stays False. The reset
                    ' therefore does not count as an explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base property only to record that the caller chose a value. Assigning the
        ''' same value it already has still marks it explicit.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' Raised when a getLicenceUnlockInfoAsync call finishes, on whatever context the base
        ''' class posts the completion callback to.
        ''' </summary>
        Public Event getLicenceUnlockInfoCompleted As getLicenceUnlockInfoCompletedEventHandler

        Public Event getLicenceInfoCompleted As getLicenceInfoCompletedEventHandler

        Public Event getLicenceIDsCompleted As getLicenceIDsCompletedEventHandler

        Public Event getSubscribedWorkStationsCompleted As getSubscribedWorkStationsCompletedEventHandler

        ''' <summary>
        ''' Uses plain AsyncCompletedEventArgs because the operation has no return value or outputs.
        ''' </summary>
        Public Event unSubscribeWorkStationCompleted As unSubscribeWorkStationCompletedEventHandler

        ''' <summary>
        ''' Blocking call with four in-parameters, returning an Integer and two strings through
        ''' ByRef outputs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.licensing.example/licenses/getLicenceUnlockInfo", RequestNamespace:="http://www.licensing.example/licenses", ResponseNamespace:="http://www.licensing.example/licenses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLicenceUnlockInfo(ByVal customerID As String, ByVal licenseID As String, ByVal workStationID As String, ByVal workStationName As String, ByRef lui As String, ByRef signature As String) As Integer
            ' The array order must match the method's in-parameters, because Invoke maps the
            ' values to the message by position.
            Dim results() As Object = Me.Invoke("getLicenceUnlockInfo", New Object() {customerID, licenseID, workStationID, workStationName})
            ' If Invoke throws, these assignments never run, and lui and signature keep whatever
            ' the caller passed in.
            lui = CType(results(1),String)
            signature = CType(results(2),String)
            ' Slot 0 holds the Integer return value, slot 1 lui and slot 2 signature. The same
            ' layout is read by getLicenceUnlockInfoCompletedEventArgs.
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' Shorthand overload that starts the call with Nothing as its user state.
        ''' </summary>
        Public Overloads Sub getLicenceUnlockInfoAsync(ByVal customerID As String, ByVal licenseID As String, ByVal workStationID As String, ByVal workStationName As String)
            Me.getLicenceUnlockInfoAsync(customerID, licenseID, workStationID, workStationName, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the call without blocking; the result arrives through
        ''' getLicenceUnlockInfoCompleted. userState is returned unchanged in the event args and
        ''' also identifies the call to CancelAsync.
        ''' </summary>
        Public Overloads Sub getLicenceUnlockInfoAsync(ByVal customerID As String, ByVal licenseID As String, ByVal workStationID As String, ByVal workStationName As String, ByVal userState As Object)
            ' Lazy creation of the shared callback; once set, it is reused for every later call of
            ' this operation.
            If (Me.getLicenceUnlockInfoOperationCompleted Is Nothing) Then
                Me.getLicenceUnlockInfoOperationCompleted = AddressOf Me.OngetLicenceUnlockInfoOperationCompleted
            End If
            Me.InvokeAsync("getLicenceUnlockInfo", New Object() {customerID, licenseID, workStationID, workStationName}, Me.getLicenceUnlockInfoOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Completion callback for InvokeAsync. Arg is an InvokeCompletedEventArgs carrying the raw
        ''' results, any error, the cancellation flag and the user state.
        ''' </summary>
        Private Sub OngetLicenceUnlockInfoOperationCompleted(ByVal arg As Object)
            ' getLicenceUnlockInfoCompletedEvent is the backing delegate that VB creates for the
            ' event. With no handler attached, the completion is dropped silently, including any
            ' error.
            If (Not (Me.getLicenceUnlockInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results go on unchanged, so the event args read the same slot layout as the
                ' blocking method. On failure Results may not be filled, and the args guard their
                ' reads.
                RaiseEvent getLicenceUnlockInfoCompleted(Me, New getLicenceUnlockInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Blocking call returning one LicenceInfo record for a customer and licence ID pair.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.licensing.example/licenses/getLicenceInfo", RequestNamespace:="http://www.licensing.example/licenses", ResponseNamespace:="http://www.licensing.example/licenses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLicenceInfo(ByVal customerID As String, ByVal licenseID As String) As LicenceInfo
            Dim results() As Object = Me.Invoke("getLicenceInfo", New Object() {customerID, licenseID})
            ' The cast only works if the serializer built a LicenceInfo. A response without a
            ' value gives Nothing.
            Return CType(results(0),LicenceInfo)
        End Function

        ''' <summary>
        ''' Starts getLicenceInfo asynchronously with no user state.
        ''' </summary>
        Public Overloads Sub getLicenceInfoAsync(ByVal customerID As String, ByVal licenseID As String)
            Me.getLicenceInfoAsync(customerID, licenseID, Nothing)
        End Sub

        ''' <summary>
        ''' Same lazy-callback pattern as the other Async methods. Results are delivered through
        ''' getLicenceInfoCompleted.
        ''' </summary>
        Public Overloads Sub getLicenceInfoAsync(ByVal customerID As String, ByVal licenseID As String, ByVal userState As Object)
            If (Me.getLicenceInfoOperationCompleted Is Nothing) Then
                Me.getLicenceInfoOperationCompleted = AddressOf Me.OngetLicenceInfoOperationCompleted
            End If
            Me.InvokeAsync("getLicenceInfo", New Object() {customerID, licenseID}, Me.getLicenceInfoOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Wraps the raw completion in getLicenceInfoCompletedEventArgs, but only if a handler is
        ''' attached.
        ''' </summary>
        Private Sub OngetLicenceInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.getLicenceInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLicenceInfoCompleted(Me, New getLicenceInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Blocking call returning a LicenceInfoShort array. The XmlInclude on LicenceInfoShort
        ''' lets its elements also be LicenceInfo instances.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.licensing.example/licenses/getLicenceIDs", RequestNamespace:="http://www.licensing.example/licenses", ResponseNamespace:="http://www.licensing.example/licenses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLicenceIDs(ByVal customerID As String, ByVal licenseID As String) As LicenceInfoShort()
            Dim results() As Object = Me.Invoke("getLicenceIDs", New Object() {customerID, licenseID})
            ' Slot 0 holds the array, which is Nothing if the response carried none.
            Return CType(results(0),LicenceInfoShort())
        End Function

        ''' <summary>
        ''' No-user-state overload of getLicenceIDsAsync.
        ''' </summary>
        Public Overloads Sub getLicenceIDsAsync(ByVal customerID As String, ByVal licenseID As String)
            Me.getLicenceIDsAsync(customerID, licenseID, Nothing)
        End Sub

        ''' <summary>
        ''' Asynchronous form of getLicenceIDs; it shares one callback delegate across calls.
        ''' </summary>
        Public Overloads Sub getLicenceIDsAsync(ByVal customerID As String, ByVal licenseID As String, ByVal userState As Object)
            If (Me.getLicenceIDsOperationCompleted Is Nothing) Then
                Me.getLicenceIDsOperationCompleted = AddressOf Me.OngetLicenceIDsOperationCompleted
            End If
            Me.InvokeAsync("getLicenceIDs", New Object() {customerID, licenseID}, Me.getLicenceIDsOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises getLicenceIDsCompleted with the raw results; it does nothing when no handler is
        ''' attached.
        ''' </summary>
        Private Sub OngetLicenceIDsOperationCompleted(ByVal arg As Object)
            If (Not (Me.getLicenceIDsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLicenceIDsCompleted(Me, New getLicenceIDsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Blocking call returning the WorkStation entries the service lists for a licence.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.licensing.example/licenses/getSubscribedWorkStations", RequestNamespace:="http://www.licensing.example/licenses", ResponseNamespace:="http://www.licensing.example/licenses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSubscribedWorkStations(ByVal customerID As String, ByVal licenseID As String) As WorkStation()
            Dim results() As Object = Me.Invoke("getSubscribedWorkStations", New Object() {customerID, licenseID})
            ' Returns Nothing rather than an empty array if the response carries no list.
            Return CType(results(0),WorkStation())
        End Function

        ''' <summary>
        ''' No-user-state overload of getSubscribedWorkStationsAsync.
        ''' </summary>
        Public Overloads Sub getSubscribedWorkStationsAsync(ByVal customerID As String, ByVal licenseID As String)
            Me.getSubscribedWorkStationsAsync(customerID, licenseID, Nothing)
        End Sub

        ''' <summary>
        ''' Asynchronous form; the result arrives through getSubscribedWorkStationsCompleted.
        ''' </summary>
        Public Overloads Sub getSubscribedWorkStationsAsync(ByVal customerID As String, ByVal licenseID As String, ByVal userState As Object)
            If (Me.getSubscribedWorkStationsOperationCompleted Is Nothing) Then
                Me.getSubscribedWorkStationsOperationCompleted = AddressOf Me.OngetSubscribedWorkStationsOperationCompleted
            End If
            Me.InvokeAsync("getSubscribedWorkStations", New Object() {customerID, licenseID}, Me.getSubscribedWorkStationsOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises getSubscribedWorkStationsCompleted, but only if a handler is attached.
        ''' </summary>
        Private Sub OngetSubscribedWorkStationsOperationCompleted(ByVal arg As Object)
            If (Not (Me.getSubscribedWorkStationsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSubscribedWorkStationsCompleted(Me, New getSubscribedWorkStationsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Blocking call that sends three identifiers and expects nothing back. A failure shows up
        ''' only as an exception from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.licensing.example/licenses/unSubscribeWorkStation", RequestNamespace:="http://www.licensing.example/licenses", ResponseNamespace:="http://www.licensing.example/licenses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub unSubscribeWorkStation(ByVal customerID As String, ByVal licenseID As String, ByVal workStationID As String)
            ' The returned results array is ignored because the operation defines no outputs.
            Me.Invoke("unSubscribeWorkStation", New Object() {customerID, licenseID, workStationID})
        End Sub

        ''' <summary>
        ''' No-user-state overload of unSubscribeWorkStationAsync.
        ''' </summary>
        Public Overloads Sub unSubscribeWorkStationAsync(ByVal customerID As String, ByVal licenseID As String, ByVal workStationID As String)
            Me.unSubscribeWorkStationAsync(customerID, licenseID, workStationID, Nothing)
        End Sub

        ''' <summary>
        ''' Asynchronous form; callers learn of success, failure or cancellation only through
        ''' unSubscribeWorkStationCompleted.
        ''' </summary>
        Public Overloads Sub unSubscribeWorkStationAsync(ByVal customerID As String, ByVal licenseID As String, ByVal workStationID As String, ByVal userState As Object)
            If (Me.unSubscribeWorkStationOperationCompleted Is Nothing) Then
                Me.unSubscribeWorkStationOperationCompleted = AddressOf Me.OnunSubscribeWorkStationOperationCompleted
            End If
            Me.InvokeAsync("unSubscribeWorkStation", New Object() {customerID, licenseID, workStationID}, Me.unSubscribeWorkStationOperationCompleted, userState)
        End Sub

        Private Sub OnunSubscribeWorkStationOperationCompleted(ByVal arg As Object)
            If (Not (Me.unSubscribeWorkStationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes only error, cancellation and user state, because there are no results to
                ' expose.
                RaiseEvent unSubscribeWorkStationCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Forwards to the base class, which looks up the pending call by its userState. Start
        ''' calls with distinct state objects to be able to cancel one of them.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Treats an address as local only when its host is localhost, in any letter case, and its
        ''' port is 1024 or above.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' An unset address is never local, so it leaves credentials unchanged.
                Return false
            End If
            ' System.Uri throws UriFormatException for a relative or malformed address, so a bad
            ' address fails here, in the constructor or in the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' The full licence record returned by getLicenceInfo. It adds a Deliveries list to the
    ''' customer, shop and rights fields it inherits from LicenceInfoAbstract and LicenceInfoShort.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.licensing.example/licenses")>  _
    Public Class LicenceInfo
        Inherits LicenceInfoAbstract

        ''' <summary>
        ''' Stays Nothing when the response contains no deliveries.
        ''' </summary>
        Private deliveriesField() As Delivery

        Public Property Deliveries() As Delivery()
            Get
                Return Me.deliveriesField
            End Get
            Set
                Me.deliveriesField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One entry of LicenceInfo.Deliveries, mapped field by field from the XML element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.licensing.example/licenses")>  _
    Public Class Delivery

        Private widField As String

        Private nameField As String

        ''' <summary>
        ''' A value type, so it never holds Nothing; when the element is absent it keeps the default
        ''' Date value.
        ''' </summary>
        Private dateField As Date

        Public Property wid() As String
            Get
                Return Me.widField
            End Get
            Set
                Me.widField = value
            End Set
        End Property

        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property

        ''' <summary>
        ''' The brackets are needed because Date is a VB keyword; the XML name stays date.
        ''' </summary>
        Public Property [date]() As Date
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One entry of the array that getSubscribedWorkStations returns, holding a string id and a
    ''' name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.licensing.example/licenses")>  _
    Public Class WorkStation

        Private idField As String

        Private nameField As String

        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property

        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One entry of LicenceInfoAbstract.Rights, combining product, chapter and language with
    ''' version numbers, a validity period and three flags.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.licensing.example/licenses")>  _
    Public Class RightOfUse

        Private productField As String

        Private chapterField As String

        Private languageField As String

        ''' <summary>
        ''' VersionStart, VersionEnd and Versions are stored independently; nothing here checks them
        ''' against each other.
        ''' </summary>
        Private versionStartField As Integer

        Private versionEndField As Integer

        ''' <summary>
        ''' Stays Nothing when the response omits the list, so check it before indexing.
        ''' </summary>
        Private versionsField() As Integer

        ''' <summary>
        ''' ValidFrom and ValidUntil are plain Date values; no ordering between them is enforced
        ''' here.
        ''' </summary>
        Private validFromField As Date

        Private validUntilField As Date

        ''' <summary>
        ''' The three Boolean flags default to False when their elements are missing from the
        ''' response.
        ''' </summary>
        Private rightReadField As Boolean

        Private rightUseField As Boolean

        Private statisticsField As Boolean

        Public Property Product() As String
            Get
                Return Me.productField
            End Get
            Set
                Me.productField = value
            End Set
        End Property

        Public Property Chapter() As String
            Get
                Return Me.chapterField
            End Get
            Set
                Me.chapterField = value
            End Set
        End Property

        Public Property Language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property

        Public Property VersionStart() As Integer
            Get
                Return Me.versionStartField
            End Get
            Set
                Me.versionStartField = value
            End Set
        End Property

        Public Property VersionEnd() As Integer
            Get
                Return Me.versionEndField
            End Get
            Set
                Me.versionEndField = value
            End Set
        End Property

        Public Property Versions() As Integer()
            Get
                Return Me.versionsField
            End Get
            Set
                Me.versionsField = value
            End Set
        End Property

        Public Property ValidFrom() As Date
            Get
                Return Me.validFromField
            End Get
            Set
                Me.validFromField = value
            End Set
        End Property

        Public Property ValidUntil() As Date
            Get
                Return Me.validUntilField
            End Get
            Set
                Me.validUntilField = value
            End Set
        End Property

        Public Property RightRead() As Boolean
            Get
                Return Me.rightReadField
            End Get
            Set
                Me.rightReadField = value
            End Set
        End Property

        Public Property RightUse() As Boolean
            Get
                Return Me.rightUseField
            End Get
            Set
                Me.rightUseField = value
            End Set
        End Property

        Public Property Statistics() As Boolean
            Get
                Return Me.statisticsField
            End Get
            Set
                Me.statisticsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Root of the licence hierarchy, carrying only ID and name. The XmlInclude attributes let the
    ''' serializer recognise LicenceInfo and LicenceInfoAbstract wherever a LicenceInfoShort is
    ''' expected, as in getLicenceIDs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LicenceInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LicenceInfoAbstract)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.licensing.example/licenses")>  _
    Public Class LicenceInfoShort

        ''' <summary>
        ''' This LicenceID is what the derived LicenceInfo also exposes, since it inherits these two
        ''' properties.
        ''' </summary>
        Private licenceIDField As String

        Private licenceNameField As String

        Public Property LicenceID() As String
            Get
                Return Me.licenceIDField
            End Get
            Set
                Me.licenceIDField = value
            End Set
        End Property

        Public Property LicenceName() As String
            Get
                Return Me.licenceNameField
            End Get
            Set
                Me.licenceNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds customer, shop, workstation-count and rights data between LicenceInfoShort and
    ''' LicenceInfo. It is MustInherit, so the serializer can only produce it in the form of a
    ''' LicenceInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LicenceInfo)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.licensing.example/licenses")>  _
    Public MustInherit Class LicenceInfoAbstract
        Inherits LicenceInfoShort

        Private customerIDField As String

        Private customerFirstNameField As String

        Private customerLastNameField As String

        Private customerAddressField As String

        Private customerCountryField As String

        Private customerZIPField As String

        Private customerCityField As String

        Private licenceTypeField As String

        Private shopURLField As String

        Private shopMyURLField As String

        Private shopPhoneField As String

        Private shopFaxField As String

        Private shopServiceField As String

        ''' <summary>
        ''' WorkstationsMax and WorkstationsUsed are plain integers; no relation between them is
        ''' checked here.
        ''' </summary>
        Private workstationsMaxField As Integer

        Private workstationsUsedField As Integer

        ''' <summary>
        ''' The RightOfUse list for the licence; Nothing when the response has none.
        ''' </summary>
        Private rightsField() As RightOfUse

        Public Property CustomerID() As String
            Get
                Return Me.customerIDField
            End Get
            Set
                Me.customerIDField = value
            End Set
        End Property

        Public Property CustomerFirstName() As String
            Get
                Return Me.customerFirstNameField
            End Get
            Set
                Me.customerFirstNameField = value
            End Set
        End Property

        Public Property CustomerLastName() As String
            Get
                Return Me.customerLastNameField
            End Get
            Set
                Me.customerLastNameField = value
            End Set
        End Property

        Public Property CustomerAddress() As String
            Get
                Return Me.customerAddressField
            End Get
            Set
                Me.customerAddressField = value
            End Set
        End Property

        Public Property CustomerCountry() As String
            Get
                Return Me.customerCountryField
            End Get
            Set
                Me.customerCountryField = value
            End Set
        End Property

        Public Property CustomerZIP() As String
            Get
                Return Me.customerZIPField
            End Get
            Set
                Me.customerZIPField = value
            End Set
        End Property

        Public Property CustomerCity() As String
            Get
                Return Me.customerCityField
            End Get
            Set
                Me.customerCityField = value
            End Set
        End Property

        Public Property LicenceType() As String
            Get
                Return Me.licenceTypeField
            End Get
            Set
                Me.licenceTypeField = value
            End Set
        End Property

        Public Property ShopURL() As String
            Get
                Return Me.shopURLField
            End Get
            Set
                Me.shopURLField = value
            End Set
        End Property

        Public Property ShopMyURL() As String
            Get
                Return Me.shopMyURLField
            End Get
            Set
                Me.shopMyURLField = value
            End Set
        End Property

        Public Property ShopPhone() As String
            Get
                Return Me.shopPhoneField
            End Get
            Set
                Me.shopPhoneField = value
            End Set
        End Property

        Public Property ShopFax() As String
            Get
                Return Me.shopFaxField
            End Get
            Set
                Me.shopFaxField = value
            End Set
        End Property

        Public Property ShopService() As String
            Get
                Return Me.shopServiceField
            End Get
            Set
                Me.shopServiceField = value
            End Set
        End Property

        Public Property WorkstationsMax() As Integer
            Get
                Return Me.workstationsMaxField
            End Get
            Set
                Me.workstationsMaxField = value
            End Set
        End Property

        Public Property WorkstationsUsed() As Integer
            Get
                Return Me.workstationsUsedField
            End Get
            Set
                Me.workstationsUsedField = value
            End Set
        End Property

        Public Property Rights() As RightOfUse()
            Get
                Return Me.rightsField
            End Get
            Set
                Me.rightsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed completion data for getLicenceUnlockInfoAsync. It keeps the raw results array and
    ''' exposes slots 0, 1 and 2 as Result, lui and signature.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getLicenceUnlockInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The array handed over by the completion handler, with the same slot order as the
        ''' blocking call's results.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' RaiseExceptionIfNecessary throws InvalidOperationException if the call was cancelled, or
        ''' TargetInvocationException wrapping the error if it failed. A result is therefore read
        ''' only after success.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property

        Public ReadOnly Property lui() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 1 matches the lui output of the blocking getLicenceUnlockInfo.
                Return CType(Me.results(1),String)
            End Get
        End Property

        Public ReadOnly Property signature() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 2 matches the signature output of the blocking call.
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Typed completion data for getLicenceInfoAsync; Result is read from slot 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getLicenceInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Throws on a failed or cancelled call before casting slot 0 to LicenceInfo.
        ''' </summary>
        Public ReadOnly Property Result() As LicenceInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LicenceInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Typed completion data for getLicenceIDsAsync, holding the LicenceInfoShort array in slot 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getLicenceIDsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Throws on a failed or cancelled call; otherwise returns the array, which may contain
        ''' LicenceInfo instances.
        ''' </summary>
        Public ReadOnly Property Result() As LicenceInfoShort()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LicenceInfoShort())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Typed completion data for getSubscribedWorkStationsAsync, holding the WorkStation array in
    ''' slot 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getSubscribedWorkStationsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Throws on a failed or cancelled call; otherwise returns the array or Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As WorkStation()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WorkStation())
            End Get
        End Property
    End Class
End Namespace

Namespace ch.crbonline.connect
    
    ''' <summary>
    ''' Handler signature for getLicenceIDsCompleted; sender is the LicenceService that ran the
    ''' call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub getLicenceIDsCompletedEventHandler(ByVal sender As Object, ByVal e As getLicenceIDsCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for getLicenceInfoCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub getLicenceInfoCompletedEventHandler(ByVal sender As Object, ByVal e As getLicenceInfoCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for getLicenceUnlockInfoCompleted, whose args carry the integer result and
    ''' two strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub getLicenceUnlockInfoCompletedEventHandler(ByVal sender As Object, ByVal e As getLicenceUnlockInfoCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for getSubscribedWorkStationsCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub getSubscribedWorkStationsCompletedEventHandler(ByVal sender As Object, ByVal e As getSubscribedWorkStationsCompletedEventArgs)
    
    ''' <summary>
    ''' Takes the base AsyncCompletedEventArgs, since unSubscribeWorkStation returns no data. Check
    ''' Error and Cancelled to learn the outcome.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub unSubscribeWorkStationCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
End Namespace
