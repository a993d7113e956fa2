Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace KCIPDFAllowLogin2

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub CallPDFAllowLoginCompletedEventHandler(ByVal sender As Object, ByVal e As CallPDFAllowLoginCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub PDFAllowLoginACTVersionCompletedEventHandler(ByVal sender As Object, ByVal e As PDFAllowLoginACTVersionCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub PDFExtendDemoCompletedEventHandler(ByVal sender As Object, ByVal e As PDFExtendDemoCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub PDFIsTerminalServerCompletedEventHandler(ByVal sender As Object, ByVal e As PDFIsTerminalServerCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub PDFTerminalServerCountCompletedEventHandler(ByVal sender As Object, ByVal e As PDFTerminalServerCountCompletedEventArgs)

End Namespace
