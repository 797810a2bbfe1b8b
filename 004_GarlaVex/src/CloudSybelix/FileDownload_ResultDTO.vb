' Serializable result holding a byte array and an error message, returned through
' File_DownloadCompletedEventArgs. The properties store and return their fields directly, so the
' array reference is shared with the caller rather than copied.
Namespace CloudSybelix
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.8922"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class FileDownload_ResultDTO

        ''' <summary>
        ''' Carried in XML as base64 text, because its property declares the base64Binary data type.
        ''' </summary>
        Private bField() As Byte

        Private errorMsgField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> _
        Public Property b() As Byte()
            Get
                Return Me.bField
            End Get
            Set(ByVal value() As Byte)
                Me.bField = value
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
