' Defines the handler delegates, two XML-serialized enumerations and a set of completion-argument
' classes that deliver the outcome of asynchronous web service calls to client code. Each
' CompletedEventArgs class receives an Object array of results, plus the error, the cancellation
' flag and the caller's state, through its Friend constructor. Its typed properties first call
' RaiseExceptionIfNecessary and then cast one slot of that array, so a failed or cancelled call
' surfaces as an exception instead of a value. The delegates fix the handler shape, a sender plus
' the matching arguments class, that client code subscribes with. Option Strict Off permits
' implicit narrowing, but every conversion here is written out with CType.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ch.crbonline.crbpartner
    
    ''' <summary>
    ''' Handler shape for completion of the convertSIA451Data call. Reading e.Result inside the
    ''' handler rethrows any failure or cancellation, so a handler that must not throw should test
    ''' e.Error and e.Cancelled before touching Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub convertSIA451DataCompletedEventHandler(ByVal sender As Object, ByVal e As convertSIA451DataCompletedEventArgs)
    
    ''' <summary>
    ''' Same shape as the handler above but bound to convertSIA451XMLDataCompletedEventArgs. Its
    ''' Result is also a NutzungsInfo, so one processing routine can serve both handlers once the
    ''' value is read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub convertSIA451XMLDataCompletedEventHandler(ByVal sender As Object, ByVal e As convertSIA451XMLDataCompletedEventArgs)
    
    ''' <summary>
    ''' Handler for downloadAMFM completion. e.UserState returns whatever object the caller passed
    ''' when starting the call, which lets one handler tell several concurrent downloads apart.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub downloadAMFMCompletedEventHandler(ByVal sender As Object, ByVal e As downloadAMFMCompletedEventArgs)
    
End Namespace

Namespace ch.crbonline.crbpartner
    
    ''' <summary>
    ''' Handler for downloadAllFiles completion. Its arguments expose an array of LANLAVIKFile, not
    ''' a byte array, so a handler for downloadFile cannot be reused here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub downloadAllFilesCompletedEventHandler(ByVal sender As Object, ByVal e As downloadAllFilesCompletedEventArgs)
    
    ''' <summary>
    ''' Handler for downloadBKP completion. The arguments class it receives yields a BKPStructure
    ''' from slot zero of its results array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub downloadBKPCompletedEventHandler(ByVal sender As Object, ByVal e As downloadBKPCompletedEventArgs)
    
    ''' <summary>
    ''' Handler for downloadDrawing completion. Its Result is a Drawing array, so a handler must
    ''' allow for Nothing as well as an empty array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub downloadDrawingCompletedEventHandler(ByVal sender As Object, ByVal e As downloadDrawingCompletedEventArgs)
    
    ''' <summary>
    ''' Handler for downloadEBKP completion. The payload type eBKP_Structure is distinct from
    ''' BKPStructure, so this handler cannot share code typed for the BKP downloads.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub downloadEBKPCompletedEventHandler(ByVal sender As Object, ByVal e As downloadEBKPCompletedEventArgs)
    
End Namespace

Namespace ch.crbonline.crbpartner
    
    ''' <summary>
    ''' Serializable enum placed by XmlTypeAttribute in the service's XML namespace. XmlSerializer
    ''' writes enum values by member name, so renaming a member changes the message format. Members
    ''' get the integers 0 to 7 in declaration order, and inserting or moving one shifts the numbers
    ''' of all later members wherever a level is cast to or from Integer.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2")>  _
    Public Enum AMFMLevel
        
        ''' <summary>
        ''' First member, so it has the value 0 and is what an AMFMLevel field holds before anything
        ''' is assigned to it.
        ''' </summary>
        chapterGroup
        
        chapter
        
        section
        
        subSection
        
        position
        
        subPositionGroup
        
        subPositionSubGroup
        
        ''' <summary>
        ''' Last member, with the value 7. A cast from any Integer outside 0 to 7 still yields an
        ''' AMFMLevel but matches no named member.
        ''' </summary>
        subPosition
    End Enum
    
    ''' <summary>
    ''' Serializable enum serialized by name under the same XML namespace as AMFMLevel. Members are
    ''' numbered 0 to 3 in declaration order, so Deutsch is 0 and English is 3.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2")>  _
    Public Enum TLanguage
        
        ''' <summary>
        ''' Value 0, so an unassigned TLanguage field defaults to Deutsch rather than to an explicit
        ''' "no language" state.
        ''' </summary>
        Deutsch
        
        Francais
        
        Italiano
        
        English
    End Enum
    
End Namespace

Namespace ch.crbonline.crbpartner
    
    ''' <summary>
    ''' Completion arguments whose payload is a single Integer in slot zero. Under CType, a Nothing
    ''' in that slot converts to 0, so a missing value cannot be told apart from a real zero.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class serviceVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the very array passed to the constructor. Assignment copies the reference, so
        ''' later changes to that array by its creator show through Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in the same assembly can construct these arguments. MyBase.New
        ''' records exception, cancelled and userState, which RaiseExceptionIfNecessary and the
        ''' Error, Cancelled and UserState properties read later.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws InvalidOperationException when the call was cancelled, and
                ' TargetInvocationException wrapping Error when it failed. The cast below
                ' therefore runs only for a completed, successful call.
                Me.RaiseExceptionIfNecessary
                ' CType from Object to Integer unboxes a boxed Integer and also converts other
                ' convertible values at run time, for example a String "42" becomes 42. A
                ' non-numeric value throws InvalidCastException. An empty results array throws
                ' IndexOutOfRangeException here.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is an Integer array in slot zero. Unlike the single-Integer case, a Nothing slot
    ''' stays Nothing after the cast, so handlers need a Nothing check before iterating.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getBKPVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Evaluates RaiseExceptionIfNecessary on every read, so a handler that reads Result twice
        ''' sees the same exception twice for a failed call.
        ''' </summary>
        Public ReadOnly Property Result() As Integer()
            Get
                Me.RaiseExceptionIfNecessary
                ' CType to an array type is a reference conversion with no element-by-element
                ' conversion. A boxed array of another element type, such as Long(), throws
                ' InvalidCastException.
                Return CType(Me.results(0),Integer())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is a BKPStructure. The same type is returned by the SKP and MKP download arguments
    ''' below, so one routine typed on BKPStructure can process all three results.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class downloadBKPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As BKPStructure
            Get
                Me.RaiseExceptionIfNecessary
                ' Reference cast only. Nothing passes through unchanged, and an object of another
                ' class throws InvalidCastException.
                Return CType(Me.results(0),BKPStructure)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Integer array payload for the SKP version query. Its layout matches
    ''' getBKPVersionsCompletedEventArgs: one slot, index zero.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getSKPVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer()
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing in slot zero yields Nothing, not an empty array.
                Return CType(Me.results(0),Integer())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Returns BKPStructure, not a type of its own, so callers cannot tell an SKP result from a BKP
    ''' result by type alone and must keep track of which call they made, for example through
    ''' UserState.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class downloadSKPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same guard-then-cast sequence as downloadBKP. An exception from
        ''' RaiseExceptionIfNecessary ends the Get before slot zero is read.
        ''' </summary>
        Public ReadOnly Property Result() As BKPStructure
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BKPStructure)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Integer array payload for the MKP version query, read from slot zero like the other version
    ''' lists.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getMKPVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Third class whose Result is a BKPStructure, next to downloadBKP and downloadSKP.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class downloadMKPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As BKPStructure
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BKPStructure)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Integer array payload for the eBKP version query. Nothing and an empty array are distinct
    ''' results to a handler.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getEBKPVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is eBKP_Structure, a separate class from BKPStructure. Code written for the BKP
    ''' downloads does not accept this Result without conversion.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class downloadEBKPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As eBKP_Structure
            Get
                Me.RaiseExceptionIfNecessary
                ' Throws InvalidCastException if slot zero holds a BKPStructure or any other
                ' unrelated class.
                Return CType(Me.results(0),eBKP_Structure)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Integer array payload for the EKG version query.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getEKGVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is an EKGStructure taken from slot zero after the failure check.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class downloadEKGCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As EKGStructure
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),EKGStructure)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Integer array payload read from slot zero. Whether the service returns the years in any
    ''' particular order is not enforced here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getNPKVersionYearsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is an array of NPKChapterShort. The ForYear variant below carries the same element
    ''' type, so both can feed one display routine.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getNPKChaptersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NPKChapterShort()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NPKChapterShort())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same result type as getNPKChaptersCompletedEventArgs, an NPKChapterShort array in slot zero.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getNPKChaptersForYearCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NPKChapterShort()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NPKChapterShort())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is an NPKVersion array in slot zero.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getNPKVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NPKVersion()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NPKVersion())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is a single NPKChapter rather than the short-form array returned by the chapter
    ''' queries above.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class downloadNPKCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NPKChapter
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NPKChapter)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is an array of Drawing in slot zero. Like every array result here, the cast leaves
    ''' Nothing as Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class downloadDrawingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Drawing()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Drawing())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is an NPKGliederungStructure read from slot zero.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class downloadNPKGliederungCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NPKGliederungStructure
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NPKGliederungStructure)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The only arguments class here that reads two slots. Slot zero holds an Integer and slot one
    ''' a String, so the results array given to the constructor must have at least two elements.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class findProductEntriesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Same Integer conversion rules as serviceVersion: Nothing becomes 0, and a
                ' convertible String is parsed.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
        
        ''' <summary>
        ''' Reads slot one. With a one-element results array this throws IndexOutOfRangeException,
        ''' but only after RaiseExceptionIfNecessary has passed. A Nothing slot yields a Nothing
        ''' String, not an empty one.
        ''' </summary>
        Public ReadOnly Property resultSet() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' CType from Object to String also converts non-String values, so a boxed Integer
                ' 7 would come back as "7" rather than failing.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is a single ProductInformation object from slot zero.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getProductEntryResultsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ProductInformation
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ProductInformation)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is a PRDEntryList array. The related getEntriesOfList arguments return PRDEntry
    ''' items instead.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getEntryListsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As PRDEntryList()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PRDEntryList())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is a PRDEntry array in slot zero.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getEntriesOfListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As PRDEntry()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PRDEntry())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is a NutzungsInfo, the same type as the XML variant that follows.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class convertSIA451DataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NutzungsInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NutzungsInfo)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Shares the NutzungsInfo result type with convertSIA451DataCompletedEventArgs. Only the
    ''' handler delegate and this class name differ.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class convertSIA451XMLDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NutzungsInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NutzungsInfo)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Integer array payload for the EA version query.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getEAVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is an EA_ElementArtInfo array. The BKP-keyed variant below returns the same element
    ''' type.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getElementArtenByNPKCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As EA_ElementArtInfo()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),EA_ElementArtInfo())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same EA_ElementArtInfo array result as the NPK-keyed class above.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getElementArtenByBKPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As EA_ElementArtInfo()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),EA_ElementArtInfo())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is an array of EA_EAGNode rather than EA_ElementArtInfo, so the EAG lookup needs its
    ''' own processing path.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getElementArtenByEAGCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As EA_EAGNode()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),EA_EAGNode())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is one EA_ElementArt. The multiple variant below wraps the same type in an array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getElementArtCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As EA_ElementArt
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),EA_ElementArt)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Array form of getElementArt's result, read from slot zero.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getMultipleElementArtCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As EA_ElementArt()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),EA_ElementArt())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is a Byte array, so the whole returned content is held in memory at once. Nothing
    ''' and a zero-length array reach the handler as different values.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class downloadFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' A reference cast. No bytes are copied, and the caller receives the same array
                ' object that was stored in slot zero.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike downloadFile, this result is an array of LANLAVIKFile objects rather than raw bytes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class downloadAllFilesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Stores the caller's array reference, as in every arguments class here. Its first element
        ''' is the LANLAVIKFile array exposed by Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor. The exception, cancelled and userState values it forwards determine
        ''' whether Result throws.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As LANLAVIKFile()
            Get
                Me.RaiseExceptionIfNecessary
                ' Throws InvalidCastException if slot zero holds a Byte array or any other type
                ' than a LANLAVIKFile array.
                Return CType(Me.results(0),LANLAVIKFile())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is a MapEntry array. All three mapping arguments classes share this result type, so
    ''' one handler body can process any of them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getMappingBKPeBKPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As MapEntry()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),MapEntry())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' MapEntry array in slot zero, the same shape as the BKP to eBKP mapping above.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getMappingEKGeBKPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As MapEntry()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),MapEntry())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Third MapEntry array result. The class name alone records which mapping was requested.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getMappingeBKPEKGBKPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As MapEntry()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),MapEntry())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is an UnitOfMeasure array in slot zero.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getUnitsOfMeasureCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As UnitOfMeasure()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UnitOfMeasure())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Integer array payload for the AMFM version query.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class getAMFMVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Payload is an AMFMStructure read from slot zero after the cancellation and error check.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Class downloadAMFMCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As AMFMStructure
            Get
                Me.RaiseExceptionIfNecessary
                ' Reference cast: Nothing passes through, and any other class in slot zero throws
                ' InvalidCastException.
                Return CType(Me.results(0),AMFMStructure)
            End Get
        End Property
    End Class
    
End Namespace
