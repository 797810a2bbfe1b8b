' Declares structures that hold window bounds and list, detail and sorting settings for query,
' explorer, SQL-generator and draw-mode options, along with enums for explorer kinds and list item
' kinds.
Imports System.Data.SqlClient

#Region " Options "

Public Structure Type_OptionsQuery
    Dim Left As Integer
    Dim Top As Integer
    Dim Width As Integer
    Dim Height As Integer

    ''' <summary>
    ''' This one Dim declares both dgv1 and dgv2 as Integer arrays, and each stays Nothing until it
    ''' is sized.
    ''' </summary>
    Dim dgv1(), dgv2() As Integer
End Structure

Public Structure Type_OptionsExplorer
    Dim Top As Integer
    Dim Left As Integer
    Dim Width As Integer
    Dim Height As Integer
    Dim ExplorerName As String
    Dim ListName As String
    Dim OrderList() As String
    Dim AnzDetails As Integer
    Dim Detailnames() As String
    Dim MenuName As String
    Dim Intervall As Integer
    Dim DetailFeldLaengen() As Integer
    ''' <summary>
    ''' Copying this structure copies only the ArrayList reference, so both copies share one list.
    ''' </summary>
    Dim ExpandedNodes As ArrayList
    Dim SelectedNode As String
    Dim SortColumn As Integer
    Dim Sorting As Integer
    Dim View As Integer
    Dim Options As String
End Structure

Public Structure Type_OptionsSQLGenerator
    Dim dt_sql As DataTable
    Dim WhereBed As String
End Structure

Public Structure Type_OptionsDrawMode
    Dim DrawMode As Integer
End Structure
#End Region

#Region "ENUMS"
Public Enum EXPLORER_TYPE
    FILES
    BRABEVEX_DOCSFORMS
    BRABEVEX_FORMS
    BRABEVEX_DOCS
    VERWALTUNG_INTERN
    WAWI
End Enum

Public Enum LISTVIEW_ITEMTYPE
    FORMULAR = -1
    FOLDER_FORMULAR = -2
    FOLDER_DOKUMENT = -3
    FOLDER_ATLAS = -4
    FOLDER_EMAIL = -5
    'Für die Formularverwaltung    
    FOLDER_FORMULARTYP = -2
    WAWIBELEG = -6
    FOLDER_ATLASVORLAGEN = -7
    FOLDER_ATLASANMELDUNGEN = -8
End Enum

#End Region
