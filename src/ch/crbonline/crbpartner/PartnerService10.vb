Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ch.crbonline.crbpartner

    ''' <summary>
    ''' Client proxy of the partner web service, with the synchronous operations this program calls.
    ''' The endpoint comes from the project settings. The login's cookies travel in the
    ''' CookieContainer that clsLANLAVIKOnline sets.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PartnerService10Soap", [Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class PartnerService10
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' The endpoint is fixed when an instance is built. Each call goes to whatever Url holds at
        ''' that moment, so assigning Url afterwards redirects every later call on this instance.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Url is read from the application settings once, here. Changing that setting after
            ' construction does not alter the Url of an instance that already exists.
            Me.Url = Global.WelteRel.My.MySettings.Default.WelteRel_ch_crbonline_crbpartner_PartnerService10
        End Sub

        ''' <summary>
        ''' Every operation below uses the same pattern. The attribute names the SOAP action and the
        ''' request and response namespaces. Wrapped puts the arguments inside an element named
        ''' after the operation, and Literal writes them as plain schema-typed XML instead of SOAP
        ''' encoding. Invoke finds this attribute by the method name it is given, so the string
        ''' passed to Invoke must equal the method name; renaming one without the other fails only
        ''' at call time.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/loginWithLicenceUnlockInfo", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function loginWithLicenceUnlockInfo(ByVal lui As String, ByVal signature As String) As Integer
            ' Invoke blocks until the reply arrives. A SOAP fault is raised as SoapException and
            ' an HTTP or transport failure as WebException, so on failure this line throws and
            ' nothing is returned. The two strings are written in the order the parameters are
            ' declared.
            Dim results() As Object = Me.Invoke("loginWithLicenceUnlockInfo", New Object() {lui, signature})
            ' results(0) is the operation's return element; any ByRef values would follow it in
            ' the array. The meaning of the Integer is defined by the service, not checked here.
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' No result is read back. A failed call still surfaces as an exception from Invoke rather
        ''' than being ignored.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/logout", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub logout()
            ' New Object(-1) {} is a zero-length array (upper bound -1), which matches the
            ' operation's empty parameter list.
            Me.Invoke("logout", New Object(-1) {})
        End Sub

        ''' <summary>
        ''' The reply is one outline root whose nodes nest through subNodes to any depth. Language
        ''' and year are sent in that order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/downloadNPKGliederung", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function downloadNPKGliederung(ByVal language As TLanguage, ByVal year As Integer) As NPKGliederungStructure
            Dim results() As Object = Me.Invoke("downloadNPKGliederung", New Object() {language, year})
            Return CType(results(0),NPKGliederungStructure)
        End Function

        ''' <summary>
        ''' Chapter, language and year go out in that order. The reply holds both the chapter's
        ''' application text and its node tree.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/downloadNPK", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function downloadNPK(ByVal chapter As String, ByVal language As TLanguage, ByVal year As Integer) As NPKChapter
            Dim results() As Object = Me.Invoke("downloadNPK", New Object() {chapter, language, year})
            Return CType(results(0),NPKChapter)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/downloadDrawing", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function downloadDrawing(ByVal drawingIDs As String()) As Drawing()
            ' The ID array is wrapped in a one-element Object array. Passed bare, array covariance
            ' would let Invoke treat each ID as a separate argument, and the argument count would
            ' no longer match the operation.
            Dim results() As Object = Me.Invoke("downloadDrawing", New Object() {drawingIDs})
            ' The reply is an array of Drawing. Nothing here checks its count or order against
            ' drawingIDs.
            Return CType(results(0),Drawing())
        End Function

        ''' <summary>
        ''' Each of the version queries returns a plain Integer array with no further structure. Its
        ''' matching download call takes a year Integer together with the same language.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/getBKPVersions", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getBKPVersions(ByVal language As TLanguage) As Integer()
            Dim results() As Object = Me.Invoke("getBKPVersions", New Object() {language})
            Return CType(results(0),Integer())
        End Function

        ''' <summary>
        ''' downloadBKP, downloadSKP and downloadMKP all return BKPStructure, so one tree walker can
        ''' read any of their replies. Only the action name differs between them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/downloadBKP", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function downloadBKP(ByVal language As TLanguage, ByVal year As Integer) As BKPStructure
            Dim results() As Object = Me.Invoke("downloadBKP", New Object() {language, year})
            Return CType(results(0),BKPStructure)
        End Function

        ''' <summary>
        ''' Same shape as getBKPVersions, under its own action name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/getSKPVersions", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSKPVersions(ByVal language As TLanguage) As Integer()
            Dim results() As Object = Me.Invoke("getSKPVersions", New Object() {language})
            Return CType(results(0),Integer())
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/downloadSKP", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function downloadSKP(ByVal language As TLanguage, ByVal year As Integer) As BKPStructure
            Dim results() As Object = Me.Invoke("downloadSKP", New Object() {language, year})
            Return CType(results(0),BKPStructure)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/getMKPVersions", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMKPVersions(ByVal language As TLanguage) As Integer()
            Dim results() As Object = Me.Invoke("getMKPVersions", New Object() {language})
            Return CType(results(0),Integer())
        End Function

        ''' <summary>
        ''' Shares BKPStructure with downloadBKP, so its nodes are BKPNode trees as well.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/downloadMKP", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function downloadMKP(ByVal language As TLanguage, ByVal year As Integer) As BKPStructure
            Dim results() As Object = Me.Invoke("downloadMKP", New Object() {language, year})
            Return CType(results(0),BKPStructure)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/getEKGVersions", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getEKGVersions(ByVal language As TLanguage) As Integer()
            Dim results() As Object = Me.Invoke("getEKGVersions", New Object() {language})
            Return CType(results(0),Integer())
        End Function

        ''' <summary>
        ''' Unlike the BKP family, this reply has its own root and node types, EKGStructure and
        ''' EKGNode.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/downloadEKG", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function downloadEKG(ByVal language As TLanguage, ByVal year As Integer) As EKGStructure
            Dim results() As Object = Me.Invoke("downloadEKG", New Object() {language, year})
            Return CType(results(0),EKGStructure)
        End Function

        ''' <summary>
        ''' Unlike the other version queries, this one takes a type Integer ahead of language.
        ''' downloadEBKP takes the same two values plus year, in that order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/getEBKPVersions", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getEBKPVersions(ByVal type As Integer, ByVal language As TLanguage) As Integer()
            Dim results() As Object = Me.Invoke("getEBKPVersions", New Object() {type, language})
            Return CType(results(0),Integer())
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/downloadEBKP", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function downloadEBKP(ByVal type As Integer, ByVal language As TLanguage, ByVal year As Integer) As eBKP_Structure
            ' Argument order in the Object array must follow the declared parameter order, because
            ' Wrapped style writes the arguments as child elements in that sequence.
            Dim results() As Object = Me.Invoke("downloadEBKP", New Object() {type, language, year})
            Return CType(results(0),eBKP_Structure)
        End Function

        ''' <summary>
        ''' resultSet is ByRef: its incoming value is sent with the request and then overwritten by
        ''' the value in the reply. The string it ends up holding is the kind of value
        ''' getProductEntryResults takes as its first argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/findProductEntries", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findProductEntries(ByVal chapter As String, ByVal searchText As String, ByVal language As TLanguage, ByVal withInactive As Boolean, ByRef resultSet As String) As Integer
            Dim results() As Object = Me.Invoke("findProductEntries", New Object() {chapter, searchText, language, withInactive, resultSet})
            ' Invoke places the return value first and the ByRef values after it in declaration
            ' order. Index 1 is therefore the returned resultSet, and index 0 is the Integer
            ' result read on the next line.
            resultSet = CType(results(1),String)
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' resultSet, resultOffset and pageSize are sent in that order to select which results come
        ''' back. ProductInformation declares no properties, so the object returned here exposes no
        ''' fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/getProductEntryResults", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getProductEntryResults(ByVal resultSet As String, ByVal resultOffset As Integer, ByVal pageSize As Integer) As ProductInformation
            Dim results() As Object = Me.Invoke("getProductEntryResults", New Object() {resultSet, resultOffset, pageSize})
            Return CType(results(0),ProductInformation)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/downloadFile", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function downloadFile(ByVal fileName As String, ByVal language As TLanguage, ByVal year As Integer) As Byte()
            ' The file travels as base64 text inside the literal XML and is decoded by the
            ' serializer. The whole file is held in memory as a single byte array.
            Dim results() As Object = Me.Invoke("downloadFile", New Object() {fileName, language, year})
            Return CType(results(0),Byte())
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.crbnet.ch/crbox_partner/downloadAllFiles", RequestNamespace:="http://www.crbnet.ch/crbox_partner", ResponseNamespace:="http://www.crbnet.ch/crbox_partner", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function downloadAllFiles(ByVal language As TLanguage, ByVal year As Integer) As LANLAVIKFile()
            ' The reply carries every file for the language and year in one message. Each element
            ' pairs a name with its decoded bytes.
            Dim results() As Object = Me.Invoke("downloadAllFiles", New Object() {language, year})
            Return CType(results(0),LANLAVIKFile())
        End Function
    End Class

End Namespace
