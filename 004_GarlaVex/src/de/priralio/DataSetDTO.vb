' Pairs a DataSet with an error message in one XML-serializable object. Its shape matches
' DataSetAndMessage, but the text property is named errorMsg, and that name also becomes the XML
' element name, so the two classes cannot stand in for each other when serialized.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace de.priralio
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.9149"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class DataSetDTO
        
        Private dsField As DataSet
        
        Private errorMsgField As String
        
        Public Property ds() As DataSet
            Get
                Return Me.dsField
            End Get
            Set
                Me.dsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing here requires exactly one of ds and errorMsg to be set, so callers must check
        ''' both.
        ''' </summary>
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
