' Plain XML-serializable container that pairs a DataSet with a message string. It is returned as
' the Result of wsGetAesIdsCompletedEventArgs and wsGetFileInfosCompletedEventArgs. Both
' properties only store and hand back their fields with no checks, so either one may be Nothing.
Namespace CloudSybelix
    <System.SerializableAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.8922"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class DataSetAndMessage

        ''' <summary>
        ''' Private, so XmlSerializer reaches it only through the public ds property and writes it
        ''' under that name.
        ''' </summary>
        Private dsField As System.Data.DataSet

        Private msgField As String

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
        Public Property msg() As String
            Get
                Return Me.msgField
            End Get
            Set(ByVal value As String)
                Me.msgField = value
            End Set
        End Property
    End Class
End Namespace
