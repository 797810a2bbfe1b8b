' Renders one page of a form into a new 32-bit ARGB bitmap sized from the form's width, height,
' zoom and unit, and writes that pixel size back into the form object. The mode string and the
' page's background code decide whether the background is tiled from a texture image or cleared to
' a colour. Images, boxes, lines, texts and, conditionally, field contents are then painted in
' that order, so later layers cover earlier ones. Most form types finally get a licence or demo
' line.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms

Public Module WINGraphic

    Public Function Form_DrawObjects(ByVal F As COMFormProps, ByRef g As Graphics, ByVal Ctr As Integer, ByVal bgMode As String, ByVal ShowFieldContents As Boolean, ByVal Vorschau As Boolean) As Bitmap
        ' A throwaway bitmap supplies a Graphics for the pixel conversion before the real size is
        ' known.
        Dim bmp As Bitmap = New Bitmap(100, 100)
        g = Graphics.FromImage(bmp)
        F.MaxWidth = wToPixX(F.Wid, g, F.Zoom, F.Einheit)
        F.MaxHeight = wToPixY(F.Hgt, g, F.Zoom, F.Einheit)
        g.Dispose()
        ' The ByRef g is reassigned here, so the caller is left holding the Graphics of the
        ' returned bitmap.
        bmp = New Bitmap(F.MaxWidth, F.MaxHeight, PixelFormat.Format32bppArgb)
        g = Graphics.FromImage(bmp)
        Dim imTexture As Image = Nothing
        Dim texture As String = String.Empty
        ' A missing or empty mode falls back to the texture path.
        If CString(bgMode) = String.Empty Then bgMode = "slow"
        If bgMode.ToLower = "slow" Then
            ' PageNumber is one-based, so page 1 reads page(0).
            Select Case F.page(F.PageNumber - 1).BGCol

                Case 200
                    texture = "texture_sybelix.jpg"
                Case 201
                    texture = "texture_sybelix2.jpg"

                Case 136
                    texture = "texture_white2.jpg"
                Case 146
                    texture = "texture_yellow2.jpg"
                Case 144, 145
                    texture = "texture_red2.jpg"
                Case 158, 159
                    texture = "texture_blue2.jpg"
                Case 142
                    texture = "texture_green2.jpg"
                Case 147
                    texture = "texture_orange2.jpg"
                Case Else
                    g.Clear(Color.FromArgb(F.page(F.PageNumber - 1).BGCol_R, F.page(F.PageNumber - 1).BGCol_G, F.page(F.PageNumber - 1).BGCol_B))
            End Select
            If texture <> String.Empty Then
                Dim path As String = Application.StartupPath() & "\images\textures\" & texture
                ' Image.FromFile throws if the texture file is absent under the startup folder.
                imTexture = Image.FromFile(path)
                ' The inclusive bounds add one tile past the edge: 850 px wide with a 256 px
                ' texture gives 850\256 = 3, so tiles start at 0, 256, 512 and 768, and the
                ' overflow is clipped.
                For widthCtr As Integer = 0 To F.MaxWidth \ imTexture.Width
                    For heightCtr As Integer = 0 To F.MaxHeight \ imTexture.Height
                        g.DrawImageUnscaled(imTexture, widthCtr * imTexture.Width, heightCtr * imTexture.Height)
                    Next
                Next
                imTexture.Dispose()
            End If
        Else
            Select Case F.page(F.PageNumber - 1).BGCol
                Case 136
                    g.Clear(Color.FromArgb(235, 235, 235))
                Case 146
                    g.Clear(Color.Yellow)
                Case Else
                    g.Clear(Color.FromArgb(F.page(F.PageNumber - 1).BGCol_R, F.page(F.PageNumber - 1).BGCol_G, F.page(F.PageNumber - 1).BGCol_B))
            End Select
        End If
        Form_DrawImages(g, F, Ctr)
        Form_DrawBoxes(g, F, Ctr, False)
        Form_DrawLines(g, F, Ctr, False)
        Form_DrawTexts(g, F, Ctr, False, Vorschau)
        ' Field contents are painted only when ShowFieldContents is False.
        If Not ShowFieldContents Then
            Form_DrawFieldContents(g, F, Ctr, False, True, Vorschau)
        End If
        ' FormTyp 1 gets no footer; other types show the company name and city when the module
        ' check passes for the form name, otherwise a demo notice.
        If F.FormTyp <> 1 Then
            If Modul_Freigeschaltet(F.FrmName) Then
                Form_DrawText(g, "Verdana", 8, 0, "Lizensiert für " & glb_Par.Firmen_Name & ", " & glb_Par.Firmen_Ort, 0, 0, 0, 0, 128, 0, 0, 1, F.Einheit, F.Hgt, Vorschau)
            Else
                Form_DrawText(g, "Verdana", 8, 0, "Dieses Formular ist nicht freigeschaltet, nur Demo-Druck möglich", 0, 0, 0, 128, 0, 0, 0, 1, F.Einheit, F.Hgt, Vorschau)
            End If
        End If
        Return bmp
    End Function

End Module
