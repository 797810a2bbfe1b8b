' Carries a file's bytes together with an error message in one XML-serializable object. Both
' properties only store and return their private fields.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace de.priralio
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.9149"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class FileDownload_ResultDTO
        
        Private bField() As Byte
        
        Private errorMsgField As String
        
        ''' <summary>
        ''' base64Binary makes XmlSerializer write the array as base64 text, where every 3 bytes
        ''' become 4 characters, so a 300-byte file takes 400. The getter returns the stored array
        ''' itself, so edits made through it change this object.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property b() As Byte()
            Get
                Return Me.bField
            End Get
            Set
                Me.bField = value
            End Set
        End Property
        
        Public Property errorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set
                Me.errorMsgField = value
            End Set
        End Property
    End Class
End Namespace
