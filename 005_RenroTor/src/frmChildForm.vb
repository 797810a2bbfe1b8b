Imports WeifenLuo.WinFormsUI

''' <summary>Base of the dockable child windows of the main program (e.g. its main menu pane).</summary>
Public Class frmChildForm
    Inherits DockContent
End Class

''' <summary>The child windows the main window keeps.</summary>
Public Class childFormCollection
    Inherits List(Of frmChildForm)
End Class
