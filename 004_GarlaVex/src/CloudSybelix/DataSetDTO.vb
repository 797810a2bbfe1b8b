' Serializable pair of a DataSet and an error message, delivered as the Result of
' wsReadXMLCompletedEventArgs. The properties pass straight through to private fields. Nothing
' here requires one of them to be empty when the other is set.
Namespace CloudSybelix
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.8922"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class DataSetDTO

        Private dsField As System.Data.DataSet

        ''' <summary>
        ''' Serialized through its public property, so the XML element is named errorMsg.
        ''' </summary>
        Private errorMsgField As String

        '''<remarks/>
        Public Property ds() As System.Data.DataSet
            Get
                Return Me.dsField
            End Get
            Set(ByVal value As System.Data.DataSet)
                Me.dsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property errorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set(ByVal value As String)
                Me.errorMsgField = value
            End Set
        End Property
    End Class
End Namespace
