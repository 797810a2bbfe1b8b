Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CloudSybelix
    
    ''' <summary>
    ''' Declares the callback types used to receive the results of asynchronous web service calls,
    ''' grouped into four namespaces, plus an XML-serializable copy of the XmlReadMode choices. Each
    ''' delegate takes the sender and an event-args object for one operation, which carries that
    ''' call's result, so a handler must match the args type of the operation it subscribes to. The
    ''' WsUpdateByteStream and UpdateByteStream handlers take plain AsyncCompletedEventArgs, so
    ''' those calls report only completion, error or cancellation and no return value. CloudSybelix
    ''' and de.priralio each declare their own delegates and XmlReadMode enum under the same names,
    ''' so these are distinct types that cannot be passed in place of one another. Within these
    ''' namespaces an unqualified XmlReadMode means the local enum rather than
    ''' System.Data.XmlReadMode, even though System.Data is imported, and its members keep the same
    ''' names.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.8922"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Public Enum XmlReadMode
        
        '''<remarks/>
        Auto
        
        '''<remarks/>
        ReadSchema
        
        '''<remarks/>
        IgnoreSchema
        
        '''<remarks/>
        InferSchema
        
        '''<remarks/>
        DiffGram
        
        '''<remarks/>
        Fragment
        
        '''<remarks/>
        InferTypedSchema
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetAesIdsCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetAesIdsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetDatesCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetDatesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetFileInfosCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetFileInfosCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetFileSizeCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetFileSizeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetPartnerLogoCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetPartnerLogoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetSchemaCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetSchemaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetVersionedCodeTablesExtCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetVersionedCodeTablesExtCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsNowCompletedEventHandler(ByVal sender As Object, ByVal e As wsNowCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsReadXMLCompletedEventHandler(ByVal sender As Object, ByVal e As wsReadXMLCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsSetStatusCheckCompletedEventHandler(ByVal sender As Object, ByVal e As wsSetStatusCheckCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsExecuteSelectCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteSelectCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsSchemaGetSchemaAndKeyInfoCompletedEventHandler(ByVal sender As Object, ByVal e As WsSchemaGetSchemaAndKeyInfoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsUpdateByteStreamCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
End Namespace

Namespace com.tia.z3
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub findTipByWnIdCompletedEventHandler(ByVal sender As Object, ByVal e As findTipByWnIdCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub findMarkByWnIdCompletedEventHandler(ByVal sender As Object, ByVal e As findMarkByWnIdCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub findFootNotesByMnSidCompletedEventHandler(ByVal sender As Object, ByVal e As findFootNotesByMnSidCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub findFootNotesByTipIdCompletedEventHandler(ByVal sender As Object, ByVal e As findFootNotesByTipIdCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub findNationalAtlasCodeByWnIdCompletedEventHandler(ByVal sender As Object, ByVal e As findNationalAtlasCodeByWnIdCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub findMeasureByWnIdCompletedEventHandler(ByVal sender As Object, ByVal e As findMeasureByWnIdCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub findEndlineCodeByWnIdCompletedEventHandler(ByVal sender As Object, ByVal e As findEndlineCodeByWnIdCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub findNomenklaturCompletedEventHandler(ByVal sender As Object, ByVal e As findNomenklaturCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub findNomenklaturByCodeCompletedEventHandler(ByVal sender As Object, ByVal e As findNomenklaturByCodeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub findCommodityDescrByWnIdCompletedEventHandler(ByVal sender As Object, ByVal e As findCommodityDescrByWnIdCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub findExportListItemByAlNrCompletedEventHandler(ByVal sender As Object, ByVal e As findExportListItemByAlNrCompletedEventArgs)
    
End Namespace

Namespace com.tia.z31
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub checkExportSensibilityCompletedEventHandler(ByVal sender As Object, ByVal e As checkExportSensibilityCompletedEventArgs)
    
End Namespace

Namespace de.priralio
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub WsExecuteScalarCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteScalarCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub WsBulkCopyToSqlServerCompletedEventHandler(ByVal sender As Object, ByVal e As WsBulkCopyToSqlServerCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub BulkCopyToSqlServerCompletedEventHandler(ByVal sender As Object, ByVal e As BulkCopyToSqlServerCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub BulkCopyToSqlServerNeuCompletedEventHandler(ByVal sender As Object, ByVal e As BulkCopyToSqlServerNeuCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub GetEncodedPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As GetEncodedPasswordCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub WsExecuteNonQueryCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteNonQueryCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsFile_DeleteCompletedEventHandler(ByVal sender As Object, ByVal e As wsFile_DeleteCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub Dir_CreateCompletedEventHandler(ByVal sender As Object, ByVal e As Dir_CreateCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub File_ExistsCompletedEventHandler(ByVal sender As Object, ByVal e As File_ExistsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub File_GetNamesCompletedEventHandler(ByVal sender As Object, ByVal e As File_GetNamesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsFile_ReadDirCompletedEventHandler(ByVal sender As Object, ByVal e As wsFile_ReadDirCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsGetAesIdsCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetAesIdsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsGetDatesCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetDatesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsGetFileInfosCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetFileInfosCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub GetFileInfosDataTableCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfosDataTableCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsGetFileSizeCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetFileSizeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsGetPartnerLogoCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetPartnerLogoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsGetSchemaCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetSchemaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsNowCompletedEventHandler(ByVal sender As Object, ByVal e As wsNowCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsReadXMLCompletedEventHandler(ByVal sender As Object, ByVal e As wsReadXMLCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsReadXMLFilesCompletedEventHandler(ByVal sender As Object, ByVal e As wsReadXMLFilesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub File_DownloadCompletedEventHandler(ByVal sender As Object, ByVal e As File_DownloadCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub File_RenameCompletedEventHandler(ByVal sender As Object, ByVal e As File_RenameCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub File_UploadCompletedEventHandler(ByVal sender As Object, ByVal e As File_UploadCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub wsSetStatusCheckCompletedEventHandler(ByVal sender As Object, ByVal e As wsSetStatusCheckCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub WsExecuteSelectCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteSelectCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub WsSchemaGetSchemaAndKeyInfoCompletedEventHandler(ByVal sender As Object, ByVal e As WsSchemaGetSchemaAndKeyInfoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub WsUpdateByteStreamCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub ExecuteSelectCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteSelectCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub SchemaGetSchemaAndKeyInfoCompletedEventHandler(ByVal sender As Object, ByVal e As SchemaGetSchemaAndKeyInfoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub UpdateByteStreamCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub ExecuteNonQueryCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteNonQueryCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.9149"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Public Enum XmlReadMode
        
        '''<remarks/>
        Auto
        
        '''<remarks/>
        ReadSchema
        
        '''<remarks/>
        IgnoreSchema
        
        '''<remarks/>
        InferSchema
        
        '''<remarks/>
        DiffGram
        
        '''<remarks/>
        Fragment
        
        '''<remarks/>
        InferTypedSchema
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149")>  _
    Public Delegate Sub ExecuteScalarCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteScalarCompletedEventArgs)
End Namespace
