''' <summary>
''' Sets up a designer window with five editable grids, one placed on each of the first five tabs of
''' TabControl1, and keeps them sized to the form. Load creates each grid through GenerateGrid,
''' which hands the new control back through a ByRef argument so the Public fields get filled. Load
''' then configures each grid, allows row adding, and only then sets Loaded. Resize stretches the
''' tab control on every call but resizes the grids only once Loaded is True, because the grid
''' fields are Nothing until Load creates them.
''' </summary>
Public Class SYRIRODesigner

    Public grdBoxes, grdLines, grdFields, grdTexts, grdPics As DataGridView
    ''' <summary>
    ''' Stays False until every grid exists and is configured, so Resize cannot touch an empty
    ''' field.
    ''' </summary>
    Dim Loaded As Boolean = False

    Public Sub DataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs)
    End Sub

    Public Sub DataGridView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Grid As DataGridView = CType(sender, DataGridView)
    End Sub

    ''' <summary>
    ''' Index selects the tab page by position, so TabControl1 needs a page at that index or the Add
    ''' call throws.
    ''' </summary>
    Private Sub GenerateGrid(ByVal Name As String, ByVal Index As Integer, ByRef Grid As DataGridView)
        Dim newGrid As New DataGridView
        newGrid.Name = Name
        AddHandler newGrid.DoubleClick, AddressOf DataGridView_DoubleClick
        Grid = newGrid
        ' Uses the same 25 and 10 pixel margins as Resize, so a new grid already has its resized
        ' size; for example, a 400-pixel-tall tab control gives a 375-pixel grid.
        Grid.Height = TabControl1.Height - 25
        Grid.Width = TabControl1.Width - 10
        TabControl1.TabPages.Item(Index).Controls.Add(Grid)
    End Sub

    Private Sub SYRIRODesigner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TabControl1.Width = Me.Width - 5
        TabControl1.Height = Me.Height - 5

        GenerateGrid("Texte", 0, grdTexts)
        GenerateGrid("Linien", 1, grdLines)
        GenerateGrid("Rechtecke", 2, grdBoxes)
        GenerateGrid("Felder", 3, grdFields)
        GenerateGrid("Bilder", 4, grdPics)

        dgv_Config(grdBoxes, Color.Yellow, Color.White, True, False)
        dgv_Config(grdLines, Color.Yellow, Color.White, True, False)
        dgv_Config(grdFields, Color.Yellow, Color.White, True, False)
        dgv_Config(grdTexts, Color.Yellow, Color.White, True, False)
        dgv_Config(grdPics, Color.Yellow, Color.White, True, False)

        grdBoxes.AllowUserToAddRows() = True
        grdLines.AllowUserToAddRows() = True
        grdFields.AllowUserToAddRows() = True
        grdTexts.AllowUserToAddRows() = True
        grdPics.AllowUserToAddRows() = True

        Loaded = True
    End Sub

    Private Sub SYRIRODesigner_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        TabControl1.Width = Me.Width - 5
        TabControl1.Height = Me.Height - 5

        If Loaded Then
            ' Only grdBoxes is computed from the tab control; the other four grids copy its height
            ' and width.
            grdBoxes.Height = TabControl1.Height - 25
            grdLines.Height = grdBoxes.Height
            grdFields.Height = grdBoxes.Height
            grdTexts.Height = grdBoxes.Height
            grdPics.Height = grdBoxes.Height

            grdBoxes.Width = TabControl1.Width - 10
            grdLines.Width = grdBoxes.Width
            grdFields.Width = grdBoxes.Width
            grdTexts.Width = grdBoxes.Width
            grdPics.Width = grdBoxes.Width
        End If
    End Sub

End Class
