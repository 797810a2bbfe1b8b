Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace PriraLio.de.sybelix.www

    ''' <summary>
    ''' Client of the wsGetData service as COMPriraLio calls it: only the operations it calls.
    ''' The address comes from My.Settings (PriraLio_de_sybelix_www_wsGetData).
    ''' </summary>
    <WebServiceBinding(Name:="wsGetDataSoap", [Namespace]:="http://tempuri.org/")>
    Public Class wsGetData
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Every call on this instance goes to the URL read from the application settings when it
        ''' is built, so changing that setting moves all operations at once. Setting Url afterwards
        ''' redirects only this instance.
        ''' </summary>
        Public Sub New()
            Me.Url = My.MySettings.Default.PriraLio_de_sybelix_www_wsGetData
        End Sub

        <SoapDocumentMethod("http://tempuri.org/ExecuteScalar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/")>
        Public Function ExecuteScalar(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByRef ErrMsg As String) As Object
            ' Invoke returns the return value first and the ByRef parameters after it. For
            ' ExecuteScalar, element 0 is the scalar and element 1 is the server's ErrMsg. The
            ' caller's ErrMsg is sent in and then overwritten.
            Dim results() As Object = Me.Invoke("ExecuteScalar", New Object() {DBName, sql, msg, ErrMsg})
            ErrMsg = CType(results(1), String)
            ' The scalar comes back untyped, so callers must convert it themselves. If the server
            ' returned no value, it arrives as Nothing.
            Return results(0)
        End Function

        <SoapDocumentMethod("http://tempuri.org/File_Exists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/")>
        Public Function File_Exists(ByVal Path As String) As String
            ' Only element 0 exists because File_Exists has no ByRef parameters; the server's
            ' answer is passed on as a string.
            Return CType(Me.Invoke("File_Exists", New Object() {Path})(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/wsNow", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/")>
        Public Function wsNow() As Date
            Return CType(Me.Invoke("wsNow", New Object() {})(0), Date)
        End Function

        <SoapDocumentMethod("http://tempuri.org/wsGetFileInfos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/")>
        Public Function wsGetFileInfos(ByVal pfad As String) As DataSetAndMessage
            Return CType(Me.Invoke("wsGetFileInfos", New Object() {pfad})(0), DataSetAndMessage)
        End Function

        <SoapDocumentMethod("http://tempuri.org/File_Download", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/")>
        Public Function File_Download(ByVal path As String) As FileDownload_ResultDTO
            Return CType(Me.Invoke("File_Download", New Object() {path})(0), FileDownload_ResultDTO)
        End Function
    End Class

    ''' <summary>
    ''' The XmlSerializer binds the public fields by element name in this namespace. Renaming ds or
    ''' msg, or changing the namespace, leaves the field empty after a call instead of failing.
    ''' </summary>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class DataSetAndMessage
        Public ds As System.Data.DataSet
        Public msg As String
    End Class

    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class FileDownload_ResultDTO
        ''' <summary>
        ''' On the wire the file content is base64 text; the serializer decodes it into b. errorMsg
        ''' travels beside it, so callers must check both.
        ''' </summary>
        <XmlElement(DataType:="base64Binary")> Public b() As Byte
        Public errorMsg As String
    End Class

    ''' <summary>
    ''' Event arguments that the delegates in Reference.vb name and no other web reference of this program holds
    ''' (the other delegates there use those of CalsaTec.de.sybelix.www). No asynchronous call is made, so none is raised.
    ''' </summary>
    Public MustInherit Class CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Protected Sub New()
            ' The three base arguments mean no error, not cancelled and no user state, so every
            ' instance of the derived classes reports a clean completion.
            MyBase.New(Nothing, False, Nothing)
        End Sub
    End Class
    ''' <summary>
    ''' Each derived class adds no member and no Result, so none of them carries data from the
    ''' service.
    ''' </summary>
    Public Class BulkCopyToSqlServerCompletedEventArgs : Inherits CompletedEventArgs : End Class
    Public Class BulkCopyToSqlServerNeuCompletedEventArgs : Inherits CompletedEventArgs : End Class
    Public Class ExecuteNonQueryCompletedEventArgs : Inherits CompletedEventArgs : End Class
    Public Class ExecuteScalarCompletedEventArgs : Inherits CompletedEventArgs : End Class
    Public Class ExecuteSelectCompletedEventArgs : Inherits CompletedEventArgs : End Class
    Public Class File_GetNamesCompletedEventArgs : Inherits CompletedEventArgs : End Class
    Public Class SchemaGetSchemaAndKeyInfoCompletedEventArgs : Inherits CompletedEventArgs : End Class

End Namespace
