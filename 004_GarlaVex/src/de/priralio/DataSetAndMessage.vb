' Holds a DataSet together with a text message in one XML-serializable object, so the two can
' travel as a single value. Both properties pass straight through to private fields without
' validation, and either may be Nothing.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace de.priralio
    
    ''' <summary>
    ''' The namespace given in XmlType must match the peer's, because XmlSerializer ignores elements
    ''' from another namespace and leaves those properties as Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.9149"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class DataSetAndMessage
        
        Private dsField As DataSet
        
        Private msgField As String
        
        Public Property ds() As DataSet
            Get
                Return Me.dsField
            End Get
            Set
                Me.dsField = value
            End Set
        End Property
        
        Public Property msg() As String
            Get
                Return Me.msgField
            End Get
            Set
                Me.msgField = value
            End Set
        End Property
    End Class
End Namespace
