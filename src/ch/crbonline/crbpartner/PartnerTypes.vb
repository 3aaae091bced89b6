Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace ch.crbonline.crbpartner

    ''' <summary>
    ''' Root of the outline reply. Each public read/write property binds to a child element of the
    ''' same name, compared case-sensitively; an element with no matching property is skipped
    ''' without error. Renaming a property therefore leaves it unfilled silently instead of failing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKGliederungStructure

        Public Property title() As String
        ''' <summary>
        ''' Integer properties stay 0 when the reply omits their element, so 0 cannot be told apart
        ''' from a missing value.
        ''' </summary>
        Public Property version() As Integer
        Public Property releaseYear() As Integer
        ''' <summary>
        ''' An array property reads as a wrapper element named after the property, with one child
        ''' per item. If the wrapper is absent, the property stays Nothing, so every walker must
        ''' test for Nothing before looping.
        ''' </summary>
        Public Property subNodes() As NPKGliederung()
    End Class

    ''' <summary>
    ''' Recursive outline node. subNodes holds nodes of this same type, forming a tree of any depth;
    ''' recursion into subNodes stops at nodes whose subNodes is Nothing or empty.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKGliederung

        ''' <summary>
        ''' number is a String, so sorting nodes by it compares text. For example, "10" sorts before
        ''' "9" because "1" precedes "9".
        ''' </summary>
        Public Property number() As String
        Public Property title() As String
        Public Property releaseYear() As Integer
        Public Property subNodes() As NPKGliederung()
    End Class

    ''' <summary>
    ''' The first application entry is read as the chapter's title block; subNodes holds its sections.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKChapter

        Public Property title() As String
        ''' <summary>
        ''' version and releaseYear are separate Integers, and each defaults to 0 when its element
        ''' is missing.
        ''' </summary>
        Public Property version() As Integer
        Public Property releaseYear() As Integer
        ''' <summary>
        ''' application and subNodes are independent arrays. Text in application never appears among
        ''' the nodes, so a reader that needs both must walk both.
        ''' </summary>
        Public Property application() As NPKApplication()
        Public Property subNodes() As NPKNode()
    End Class

    ''' <summary>
    ''' One line of the chapter's application text; a title holds further lines in subNodes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NPKApplicationTitle)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKApplication

        ''' <summary>
        ''' number is an Integer here, unlike the String numbers of the node classes.
        ''' </summary>
        Public Property number() As Integer
        Public Property description() As String
        ''' <summary>
        ''' contractRelevant reads False whenever its element is missing.
        ''' </summary>
        Public Property contractRelevant() As Boolean
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKApplicationTitle
        Inherits NPKApplication

        ''' <summary>
        ''' The XmlInclude on NPKApplication lets an entry arrive as NPKApplicationTitle. Code
        ''' walking application must therefore test TypeOf entry Is NPKApplicationTitle to reach
        ''' these nested lines. Because this array is typed NPKApplication, titles can nest inside
        ''' titles.
        ''' </summary>
        Public Property subNodes() As NPKApplication()
    End Class

    ''' <summary>
    ''' Common part of every node of a chapter. The service tags each node with xsi:type, so subNodes
    ''' can hold any of the derived kinds.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NPKSection)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NPKSubSection)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NPKPosition)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NPKSubPositionGroup)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NPKSubPositionSubGroup)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NPKSubposition)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NPKRepeatPosition)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKNode

        Public Property number() As String
        Public Property title() As String
        ''' <summary>
        ''' titleReadOnly is an Integer, not a Boolean; the values it carries are whatever the
        ''' service sends.
        ''' </summary>
        Public Property titleReadOnly() As Integer
        Public Property description() As String
        Public Property hint() As String
        Public Property publicationCode() As String
        Public Property prodNormCode() As String
        ''' <summary>
        ''' drawingID is a String, the same element type that downloadDrawing takes in its ID array.
        ''' </summary>
        Public Property drawingID() As String
        ''' <summary>
        ''' subNodes is typed NPKNode, so any derived kind may appear at any depth. The declared
        ''' type says nothing about what level a node sits at.
        ''' </summary>
        Public Property subNodes() As NPKNode()
    End Class

    ''' <summary>
    ''' NPKSection, NPKSubSection and NPKPosition add no members. They differ only by runtime type,
    ''' so a TypeOf test is the only way to tell a section from a subsection or a position.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKSection
        Inherits NPKNode

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKSubSection
        Inherits NPKNode

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKPosition
        Inherits NPKNode

    End Class

    ''' <summary>
    ''' The three kinds that carry variables each derive directly from NPKNode and not from one
    ''' another. A node matches at most one of these TypeOf tests, so the order of such tests does
    ''' not matter. The base class has no variables member, so reading them requires a cast to the
    ''' concrete kind.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKSubPositionGroup
        Inherits NPKNode

        Public Property variables() As NPKVariable()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKSubPositionSubGroup
        Inherits NPKNode

        Public Property variables() As NPKVariable()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKSubposition
        Inherits NPKNode

        ''' <summary>
        ''' Among all the node kinds, NPKSubposition is the only one with a unit.
        ''' </summary>
        Public Property unit() As String
        Public Property variables() As NPKVariable()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKRepeatPosition
        Inherits NPKNode

        ''' <summary>
        ''' untilPosition and template are plain strings; nothing in these types resolves them into
        ''' nodes.
        ''' </summary>
        Public Property untilPosition() As String
        Public Property template() As String
    End Class

    ''' <summary>
    ''' A flat record attached to the sub-position kinds. It has no subNodes, so variables never
    ''' nest.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKVariable

        Public Property number() As String
        Public Property description() As String
        ''' <summary>
        ''' entryStart defaults to 0 when the element is absent.
        ''' </summary>
        Public Property entryStart() As Integer
        Public Property group() As String
        Public Property publicationCode() As String
        ''' <summary>
        ''' requiredNodes and disallowedNodes are plain string arrays and default to Nothing when
        ''' missing. No code in this file checks them against the tree.
        ''' </summary>
        Public Property requiredNodes() As String()
        Public Property disallowedNodes() As String()
    End Class

    ''' <summary>
    ''' One image returned by downloadDrawing. imgData holds the bytes decoded from base64, and
    ''' mimeType is the label that arrives with them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class Drawing

        Public Property number() As String
        Public Property mimeType() As String
        Public Property imgData() As Byte()
    End Class

    ''' <summary>
    ''' Root type shared by three download calls. Unlike the NPK roots, it has a description but no
    ''' releaseYear.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class BKPStructure

        Public Property title() As String
        Public Property description() As String
        Public Property version() As Integer
        Public Property subNodes() As BKPNode()
    End Class

    ''' <summary>
    ''' BKPNode nests only BKPNode, with no derived kinds, so walking it needs no type tests.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class BKPNode

        Public Property number() As String
        Public Property title() As String
        Public Property description() As String
        Public Property hint() As String
        Public Property subNodes() As BKPNode()
    End Class

    ''' <summary>
    ''' The EKG root has neither a description nor a releaseYear, only title, version and the node
    ''' array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class EKGStructure

        Public Property title() As String
        Public Property version() As Integer
        Public Property subNodes() As EKGNode()
    End Class

    ''' <summary>
    ''' EKGNode nests only its own type and, unlike BKPNode, carries no description.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class EKGNode

        Public Property number() As String
        Public Property title() As String
        Public Property hint() As String
        Public Property subNodes() As EKGNode()
    End Class

    ''' <summary>
    ''' The eBKP root adds abbreviatedTitle alongside title.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class eBKP_Structure

        Public Property title() As String
        Public Property abbreviatedTitle() As String
        Public Property version() As Integer
        Public Property subNodes() As eBKP_Node()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class eBKP_Node

        ''' <summary>
        ''' Nodes in this tree are keyed by levelCode rather than a number property like the other
        ''' trees.
        ''' </summary>
        Public Property levelCode() As String
        Public Property title() As String
        Public Property costDefinition() As String
        Public Property costExamples() As String
        Public Property hint() As String
        ''' <summary>
        ''' referenceQuantities stays Nothing when the node's reply has no such element, so it must
        ''' be tested before indexing.
        ''' </summary>
        Public Property referenceQuantities() As eBKP_ReferenceQuantity()
        Public Property subNodes() As eBKP_Node()
    End Class

    ''' <summary>
    ''' Reference quantity of an eBKP node; only the first one of a node is read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class eBKP_ReferenceQuantity

        ''' <summary>
        ''' All four properties are plain strings; nothing here converts between unit, uneceCode and
        ''' the reference texts.
        ''' </summary>
        Public Property unit() As String
        Public Property uneceCode() As String
        Public Property unitReference() As String
        Public Property unitReferenceShort() As String
    End Class

    ''' <summary>
    ''' One entry of the downloadAllFiles reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class LANLAVIKFile

        Public Property name() As String
        ''' <summary>
        ''' contents is the complete file decoded from base64 into memory; an empty element yields
        ''' an empty array, and a missing one leaves Nothing.
        ''' </summary>
        Public Property contents() As Byte()
    End Class

    ''' <summary>
    ''' The types below are named only by completion events of operations this program does not call,
    ''' so they carry no members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKChapterShort
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NPKVersion
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class PRDEntryList
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class PRDEntry
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class NutzungsInfo
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class EA_ElementArtInfo
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class EA_EAGNode
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class EA_ElementArt
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class MapEntry
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class UnitOfMeasure
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class AMFMStructure
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner")>  _
    Public Class ProductInformation
    End Class

End Namespace
