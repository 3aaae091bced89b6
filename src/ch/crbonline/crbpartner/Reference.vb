Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ch.crbonline.crbpartner
    
    ''' <summary>
    ''' Each handler's e type is the matching CompletedEventArgs class in this same namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub convertSIA451DataCompletedEventHandler(ByVal sender As Object, ByVal e As convertSIA451DataCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub convertSIA451XMLDataCompletedEventHandler(ByVal sender As Object, ByVal e As convertSIA451XMLDataCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub downloadAMFMCompletedEventHandler(ByVal sender As Object, ByVal e As downloadAMFMCompletedEventArgs)
    
End Namespace

Namespace ch.crbonline.crbpartner
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub downloadAllFilesCompletedEventHandler(ByVal sender As Object, ByVal e As downloadAllFilesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub downloadBKPCompletedEventHandler(ByVal sender As Object, ByVal e As downloadBKPCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub downloadDrawingCompletedEventHandler(ByVal sender As Object, ByVal e As downloadDrawingCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub downloadEBKPCompletedEventHandler(ByVal sender As Object, ByVal e As downloadEBKPCompletedEventArgs)
    
End Namespace

Namespace ch.crbonline.crbpartner
    
    ''' <summary>
    ''' XmlSerializer writes the member name as the value text in the crbox_partner namespace.
    ''' Renaming a member changes what is sent and accepted. The numeric values run from 0 for
    ''' chapterGroup to 7 for subPosition in declaration order.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2")>  _
    Public Enum AMFMLevel
        
        chapterGroup
        
        chapter
        
        section
        
        subSection
        
        position
        
        subPositionGroup
        
        subPositionSubGroup
        
        subPosition
    End Enum
    
    ''' <summary>
    ''' Members go over the wire as their exact names, such as Francais without a cedilla.
    ''' Reordering them changes only the numeric values 0 to 3 held in memory.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.crbnet.ch/crbox_partner"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2")>  _
    Public Enum TLanguage
        
        Deutsch
        
        Francais
        
        Italiano
        
        English
    End Enum
    
End Namespace
