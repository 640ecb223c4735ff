' Declares an empty abstract type in the service namespace whose XmlInclude lets XmlSerializer
' recognise the newArticleManufacturersRecord subtype.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Proxy

    <Serializable(), _
     GeneratedCode("svcutil", "4.8.3928.0"), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     XmlType([Namespace]:="http://server.cat.tecdoc.net"), _
     XmlInclude(GetType(newArticleManufacturersRecord))> _
    Public MustInherit Class newArticleManufacturersRecordSrc
    End Class

End Namespace
