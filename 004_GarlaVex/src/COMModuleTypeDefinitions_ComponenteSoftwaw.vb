Imports System.Xml.Serialization
Imports System.Runtime.InteropServices

''' <summary>
''' Sequential layout keeps fields in memory in declared order, so reordering X, Y, Z changes the
''' layout that unmanaged code sees.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Public Structure T3DPoint
    Dim X As Double
    Dim Y As Double
    Dim Z As Double
End Structure

<StructLayout(LayoutKind.Sequential)> Public Structure TMatrix3
    Dim R1, R2, R3 As T3DPoint
End Structure

<StructLayout(LayoutKind.Sequential)> Public Structure TCADLibConfig
    Dim LD As T3DPoint
    Dim RO As T3DPoint
    Dim LayerVisibility As TLayerVisibility
End Structure

<StructLayout(LayoutKind.Sequential)> Public Structure TCadPara
    Dim res As Boolean 'true -> pink fill
    Dim width As Integer 'bildschirmbreite
    Dim hight As Integer 'bildschirmhöhe
    Dim dewtop As Single 'ansichtsrahmen: oberer wert  ganz oben
    Dim dewbottom As Single 'ansichtsrahmen: u wert	ganz unten
    Dim dewright As Single 'ansichtsrahmen: rechter wert  ganz rechts
    Dim dewleft As Single 'ansichtsrahmen: linker wert  ganz linkds
    Dim umwh As TMatrix3 'umwelt-trans.
    Dim ll As T3DPoint 'linke untere ecke virtuell
    Dim ru As T3DPoint 'rechte obere ecke virtuell
    Dim viewparams As TCadLibConfig
End Structure

''' <summary>
''' INVALID is -1, so it stays apart from the non-negative states.
''' </summary>
Public Enum TPrjState
    INVALID = -1
    ModulesEmpty = 0
    ModuleExist = 1
    ZonesExist = 2
End Enum


' /////////////////////////////////////////////////////////////////
' / KONSTANTEN
' /////////////////////////////////////////////////////////////////
Public Enum ObjType
    ''' <summary>
    ''' Values are explicit codes. _EOT is zero and marks the end of a table. SCHEMA and SYMBOL jump
    ''' to 111 and 112, so the range is not contiguous.
    ''' </summary>
    _EOT = 0  'End-of-Table
    VEKTOREN = 1  'Vektoren
    ZONEN = 2  'Zone
    ''' <summary>
    ''' Module is a reserved word in Visual Basic, so this member needs brackets.
    ''' </summary>
    [MODULE] = 3  'Zonenelement
    NODES = 4  'Anschluss
    BUCHSEN = 5  'Buchsen
    FOREIGNS = 6  'Fremde Leitungen
    LABELS = 7  'Label
    BITMAPS = 8  'Bitmaps
    ENTITIES = 9
    SCHEMA = 111
    SYMBOL = 112
End Enum

Public Enum GotoModus
    OBJTREE = 1
    SYMPAGE = 2
    CADLIB = 3
End Enum

Public Enum GotoAction
    LOAD = 1
    NEWINSTANCE = 2
End Enum
