Imports GdPicture
Imports ScanUtilities

Namespace Projet2LibScan
''' <summary>
''' User control qui permet l'affichage de document Filebound
''' </summary>
Public Class ViewDoc
    Inherits System.Windows.Forms.Panel
#Region "Variables"
    Public Event ChangePage(ByVal NewPage As Integer)
    Public Event DisplayPage(ByVal NewPage As Integer, ByVal PageCount As Integer)
    Public Event MouseRightDown(ByVal mouseX As Integer, ByVal mouseY As Integer)
    Public Event MouseBottom(ByVal mouseX As Integer, ByVal mouseY As Integer)
    Private WithEvents oGdViewer As GdViewer
    Private listHighLightText() As String 'Liste des chaine de caractere a rehausser(nombre de valeur)
    Private listHighLightTextOri() As String 'Liste des chaine de caractere a rehausser(valeur original)
    Private listHighLightOccur() As Integer 'Liste des chaine de caracter de l'occurence des valeurs  a rehausser(nombre de valeur)
    Private tableHighLight As DataTable 'List contenant les positions des textes a rehausser
    Private bHighLight As Boolean 'Si le texte doit etre rehause
    Private nbPageHighLight() As Boolean 'Pour chaque page si elle est deja auto rehause
    Private lastSearchedText As String 'Nom du dernier texte recherche
    Private lastSearchedPage As String 'Page du dernier texte recherche
    Private lastSearchedOccurrence As String 'Occurence du dernier texte recherche
    Private alSearchText() As DataRow 'Liste des donnees de la recherche
    Private currentSearchItem As Integer 'Element courant de la recherche
    ''' <summary>
    ''' Whole-word mode of the last search, which searchTextN compares to detect a change.
    ''' </summary>
    Private lastEntire As Integer
    ''' <summary>
    ''' Name of the current-result region and prefix of every highlight region name.
    ''' </summary>
    Private noRectangle As String
    Private updatedPDF As GdPicturePDF
    ''' <summary>
    ''' True only after the file-path constructor loaded the PDF; it gates every page edit.
    ''' </summary>
    Private bUpdatedPdf As Boolean
#End Region
#Region "Constructeur et destructeur"
    ''' <summary>
    ''' Constructeur de base
    ''' </summary>
    ''' <param name="ln1">Licence GDpicture</param>
    ''' <param name="ln2">Licence Leadtools</param>
    ''' <param name="width">taille de l'imagebox</param>
    ''' <param name="height">taille de l'imagebox</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal width As Integer, ByVal height As Integer)
        noRectangle = "Aucun"
        Me.Width = width
        Me.Height = height
        Me.bHighLight = False
        Me.oGdViewer = New GdViewer
        Dim oLicenseManager As New LicenseManager
        oLicenseManager.RegisterKEY(ScanHelpers.ParseDocumentCode(ln1))
        oLicenseManager.RegisterKEY(ScanHelpers.ParseDocumentCode(ln2))
        Me.Controls.Add(oGdViewer)
        setConfigGdViewer()
        ' page and occurence are stored as strings and converted back wherever they are read.
        Me.tableHighLight = New DataTable("tableHighLight")
        Me.tableHighLight.Columns.Add(New DataColumn("search", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("value", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("page", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("occurence", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("Left", System.Type.GetType("System.Double")))
        Me.tableHighLight.Columns.Add(New DataColumn("Top", System.Type.GetType("System.Double")))
        Me.tableHighLight.Columns.Add(New DataColumn("Width", System.Type.GetType("System.Double")))
        Me.tableHighLight.Columns.Add(New DataColumn("Height", System.Type.GetType("System.Double")))
        Me.bUpdatedPdf = False
    End Sub
    ''' <summary>
    ''' Constructeur qui prend en parametre la liste des doits rehausses
    ''' </summary>
    ''' <param name="ln1">Licence GDpicture</param>
    ''' <param name="ln2">Licence Leadtools</param>
    ''' <param name="width">taille de l'imagebox</param>
    ''' <param name="height">taille de l'imagebox</param>
    ''' <param name="listHLMcText">Les valeurs à rehausser (valeur sans "_")</param>
    ''' <param name="listHLMcTextOri">Les valeurs à rehausser (valeur originalles des valeurs)</param>
    ''' <param name="listHLMcOccur">Les valeurs à rehausser (valeur representants les occurences des valeurs)</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal width As Integer, ByVal height As Integer, ByVal listHLMcText() As String, ByVal listHLMcTextOri() As String, ByVal listHLMcOccur() As Integer)
        noRectangle = "Aucun"
        Me.Width = width
        Me.Height = height
        ' The highlight arrays are kept only when listHLMcText is non-empty. The three arrays are
        ' indexed together and must have the same length.
        If Not IsNothing(listHLMcText) AndAlso listHLMcText.Length > 0 Then
            Me.bHighLight = True
            Me.listHighLightText = listHLMcText
            Me.listHighLightTextOri = listHLMcTextOri
            Me.listHighLightOccur = listHLMcOccur
        Else
            Me.bHighLight = False
        End If

        Me.oGdViewer = New GdViewer
        Me.Controls.Add(oGdViewer)
        setConfigGdViewer()
        Me.tableHighLight = New DataTable("tableHighLight")
        Me.tableHighLight.Columns.Add(New DataColumn("search", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("value", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("page", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("occurence", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("Left", System.Type.GetType("System.Double")))
        Me.tableHighLight.Columns.Add(New DataColumn("Top", System.Type.GetType("System.Double")))
        Me.tableHighLight.Columns.Add(New DataColumn("Width", System.Type.GetType("System.Double")))
        Me.tableHighLight.Columns.Add(New DataColumn("Height", System.Type.GetType("System.Double")))
        Me.bUpdatedPdf = False

    End Sub
    ''' <summary>
    ''' Opens filePath as an editable PDF; only then do rotate, remove and getUpdatedPdf act on the
    ''' document itself.
    ''' </summary>
    Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal width As Integer, ByVal height As Integer, ByVal filePath As String)
        noRectangle = "Aucun"

        Me.Width = width
        Me.Height = height
        Me.bHighLight = False
        Me.oGdViewer = New GdViewer
        Dim oLicenseManager As New LicenseManager
        oLicenseManager.RegisterKEY(ScanHelpers.ParseDocumentCode(ln1))
        oLicenseManager.RegisterKEY(ScanHelpers.ParseDocumentCode(ln2))
        Me.Controls.Add(oGdViewer)
        setConfigGdViewer()
        Me.tableHighLight = New DataTable("tableHighLight")
        Me.tableHighLight.Columns.Add(New DataColumn("search", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("value", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("page", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("occurence", System.Type.GetType("System.String")))
        Me.tableHighLight.Columns.Add(New DataColumn("Left", System.Type.GetType("System.Double")))
        Me.tableHighLight.Columns.Add(New DataColumn("Top", System.Type.GetType("System.Double")))
        Me.tableHighLight.Columns.Add(New DataColumn("Width", System.Type.GetType("System.Double")))
        Me.tableHighLight.Columns.Add(New DataColumn("Height", System.Type.GetType("System.Double")))

        Me.updatedPDF = New GdPicturePDF

        ' If loading fails, updatedPDF is Nothing and rotation falls back to the display only.
        If updatedPDF.LoadFromFile(filePath, False) = GdPictureStatus.OK Then
            Me.bUpdatedPdf = True
            Me.oGdViewer.DisplayFromGdPicturePDF(Me.updatedPDF)
        Else
            updatedPDF = Nothing
            Me.bUpdatedPdf = False
        End If

    End Sub
    Private Sub Me_Disposing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ScanHelpers.RunViewerAction(oGdViewer, 828, 882)
        ScanHelpers.RunViewerAction(oGdViewer, 966, 906)
        oGdViewer = Nothing
        If Not IsNothing(Me.tableHighLight) Then
            Me.tableHighLight.Clear()
            Me.tableHighLight.Dispose()
            Me.tableHighLight = Nothing
        End If
        If Not IsNothing(alSearchText) Then
            alSearchText = Nothing
        End If

        If Not IsNothing(Me.updatedPDF) Then
            Me.updatedPDF.CloseDocument()
            Me.updatedPDF = Nothing
        End If
    End Sub
#End Region
#Region "Procedent 'deroulement de la page'"
    ''' <summary>
    ''' Deroulement de la page (pour chargement à la demande)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Me_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oGdViewer.MouseMove
        ' Raised for moves inside the bottom 20 pixels of the viewer; moves above that strip raise
        ' nothing.
        If e.Y > Me.oGdViewer.Height - 20 Then
            RaiseEvent MouseBottom(e.X, e.Y)
        End If
    End Sub

#End Region
#Region "Procedent 'click' menu contextuel'"
    Private Sub Me_MouseDown() Handles oGdViewer.MouseDown
        If Control.MouseButtons = System.Windows.Forms.MouseButtons.Right Then
            ' Screen coordinates, not coordinates inside the viewer.
            RaiseEvent MouseRightDown(Control.MousePosition.X, Control.MousePosition.Y)
        End If
    End Sub

#End Region
#Region "Evenements du GdViewer"
    Private Sub oGdViewer_PageChanged() Handles oGdViewer.PageChanged
        RaiseEvent ChangePage(Me.oGdViewer.CurrentPage)
    End Sub

    Private Sub oGdViewer_PageDisplayed() Handles oGdViewer.PageDisplayed
        RaiseEvent DisplayPage(Me.oGdViewer.CurrentPage, Me.oGdViewer.PageCount)
    End Sub
#End Region
#Region "Procedures publiques"
    ''' <summary>
    ''' Change le document courant
    ''' </summary>
    ''' <param name="fileName">Fichier du document</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function showDoc(ByVal fileName As String) As Boolean
        Me.oGdViewer.DisplayFromFile(fileName)
        System.Windows.Forms.Application.DoEvents()
        Return True
    End Function
    ''' <summary>
    ''' Change le document courant
    ''' </summary>
    ''' <param name="fileBytes">Byte du document</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function showDoc(ByVal fileBytes() As Byte) As Boolean

        Dim status As GdPictureStatus = ScanHelpers.DisplayFromBytes(Me.oGdViewer, fileBytes, 492, 454)

        Return status = GdPictureStatus.OK
    End Function
    ''' <summary>
    ''' Rehausse les textes recherche s'il y en a
    ''' </summary>
    ''' <param name="stopHighLight">Parametre permettant de savoir si on doit arreter le rehaussement</param>
    ''' <param name="pBarImport">La progress bar de l'importateur</param>
    ''' <param name="nbMc">Le nombre de metaclass</param>
    ''' <returns>true/false si le rehaussement est annule ou pas</returns>
    ''' <remarks></remarks>
    Public Function setHighLightMc(ByRef stopHighLight As Boolean, ByVal pBarImport As ProgressBar, ByVal nbMc As Integer) As Boolean

        ' With highlighting on, the result is that of setHighLight: False when the scan was
        ' cancelled.
        If Me.bHighLight Then
            Return setHighLight(stopHighLight, pBarImport, nbMc)
        End If

        Return True
    End Function
    ''' <summary>
    ''' Modifie la taille de la picture box
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub setNewSize()
        ' The mode and zoom are read before resizing and reapplied after, so a custom zoom factor
        ' survives the resize; fit modes are reapplied against the new size.
        Dim zoomMode As ViewerZoomMode
        zoomMode = oGdViewer.ZoomMode
        Dim actualZoom As Double = oGdViewer.Zoom
        Me.oGdViewer.Size = New Size(Me.Width, Me.Height)

        Me.oGdViewer.ZoomMode = zoomMode
        If zoomMode = GdPicture.ViewerZoomMode.ZoomModeCustom Then
            Me.oGdViewer.Zoom = actualZoom
        End If

    End Sub
    ''' <summary>
    ''' Retourne la taille du document en evitant les 1/4 de pouce (Gdpicture)
    ''' </summary>
    ''' <returns>La largeur en point</returns>
    ''' <remarks></remarks>
    Public Function getPageWidth() As Integer
        Return Me.oGdViewer.PageWidth
    End Function
    ''' <summary>
    ''' Ferme le document courant
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub resetShowDoc()
        ScanHelpers.RunViewerAction(Me.oGdViewer, 507, 437)
    End Sub

    ''' <summary>
    ''' Returns an updated PDF
    ''' </summary>
    ''' <param name="bPdf"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getUpdatedPdf(ByRef bPdf() As Byte) As Boolean

        ' bUpdatedPdf is True only when the file-path constructor loaded the PDF. Otherwise bPdf
        ' is left untouched and False is returned.
        If Me.bUpdatedPdf Then
            Dim msPdf As New System.IO.MemoryStream
            ResourceAccessor.PdfStreamOperation(Me.updatedPDF, msPdf, 4, 107)
            ReDim bPdf(msPdf.Length - 1)
            Dim br As New System.IO.BinaryReader(msPdf)
            ' The stream is rewound so the read starts at the first byte, whatever position the
            ' save left.
            br.BaseStream.Position() = 0

            ' The length must fit in an Integer; ReadBytes replaces the array sized above.
            bPdf = br.ReadBytes(CType(msPdf.Length, Integer))
            br.Close()
            br = Nothing
            msPdf.Close()
            msPdf.Dispose()
            msPdf = Nothing


            Return True
        Else
            Return False
        End If

    End Function
#End Region
#Region "Page active ou taille du doc"
    ''' <summary>
    ''' Va a la premiere page
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub getFirstPage()
        ' Removes the current-result frame before the page changes.
        Me.oGdViewer.RemoveRegionByName(Me.noRectangle)
        Me.oGdViewer.DisplayFirstPage()
        ' When highlighting is on, setHighLight must run before any navigation, because it creates
        ' nbPageHighLight.
        If Me.bHighLight AndAlso Not Me.nbPageHighLight(Me.oGdViewer.CurrentPage) Then
            showHighLight(Me.oGdViewer.CurrentPage)
        End If

    End Sub
    ''' <summary>
    ''' Va a la page precedente
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub getPreviousPage()
        Me.oGdViewer.RemoveRegionByName(Me.noRectangle)
        Me.oGdViewer.DisplayPreviousPage()
        If Me.bHighLight AndAlso Not Me.nbPageHighLight(Me.oGdViewer.CurrentPage) Then
            showHighLight(Me.oGdViewer.CurrentPage)
        End If

    End Sub
    ''' <summary>
    ''' Va a la page suivante
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub getNextPage()
        Me.oGdViewer.RemoveRegionByName(Me.noRectangle)
        Me.oGdViewer.DisplayNextPage()
        If bHighLight AndAlso Not nbPageHighLight(Me.oGdViewer.CurrentPage) Then
            showHighLight(Me.oGdViewer.CurrentPage)
        End If

    End Sub
    ''' <summary>
    ''' Va a la derniere page
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub getLastPage()
        Me.oGdViewer.RemoveRegionByName(Me.noRectangle)
        Me.oGdViewer.DisplayLastPage()
        If Me.bHighLight AndAlso Not Me.nbPageHighLight(Me.oGdViewer.CurrentPage) Then
            showHighLight(Me.oGdViewer.CurrentPage)
        End If

    End Sub
    Public Sub getPage(ByVal numPage As Integer)
        Me.oGdViewer.RemoveRegionByName(Me.noRectangle)
        Me.oGdViewer.DisplayPage(numPage)
        If Me.bHighLight AndAlso Not Me.nbPageHighLight(Me.oGdViewer.CurrentPage) Then
            showHighLight(Me.oGdViewer.CurrentPage)
        End If
        ' With highlighting off, forgetting the last search makes the next next or previous search
        ' start over from this page instead of stepping through the old results.
        If Not bHighLight Then
            lastSearchedText = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Test
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub zoomIn(ByVal oButton As System.Windows.Forms.Button)
        Me.oGdViewer.ZoomIN()

    End Sub
    Public Sub zoomOUT()
        Me.oGdViewer.ZoomOUT()

    End Sub
    Public Sub zoom100p100()
        Me.oGdViewer.Zoom = 1
    End Sub
    Public Sub zoomBestFit()
        Me.oGdViewer.ZoomMode = ViewerZoomMode.ZoomModeBestFit
        Me.oGdViewer.DisplayPage(Me.oGdViewer.CurrentPage)
    End Sub
    ''' <summary>
    ''' Retourne le zoom 
    ''' </summary>
    ''' <returns>Le zoom</returns>
    ''' <remarks></remarks>
    Public Function getZoom() As Double
        Return Me.oGdViewer.Zoom
    End Function
    ''' <summary>
    ''' Modifie le zoom
    ''' </summary>
    ''' <param name="zoom">Le zoom</param>
    ''' <remarks></remarks>
    Public Sub setZoom(ByVal zoom As Double)
        Me.oGdViewer.Zoom = zoom
    End Sub
    ''' <summary>
    ''' tourne l'image de 90 degres (sens des aiguilles d'une montre)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub rotate90()
        Me.oGdViewer.Rotate(RotateFlipType.Rotate90FlipNone)
    End Sub
    ''' <summary>
    ''' Change l'angle de rotation
    ''' </summary>
    ''' <param name="ImageList1">La collection d'images</param>
    ''' <param name="angleRotation">L'angle de rotation</param>
    ''' <remarks></remarks>
    Public Sub rotate(ByRef ImageList1 As System.Windows.Forms.ImageList, ByVal angleRotation As Integer)
        ' With an editable PDF the page itself is rotated and its thumbnail rebuilt. Otherwise
        ' only the display is rotated and the thumbnail is left unchanged.
        If Me.bUpdatedPdf Then
            Dim actualPage As Integer = Me.updatedPDF.GetCurrentPage()
            DlgWait.ApplyPageOperation(Me.updatedPDF, angleRotation, 625, 566)
            Me.oGdViewer.Redraw()
            ImageList1.Images(actualPage - 1) = ImgDoc.GetPageThumbnail(Me.oGdViewer, 120, 120, actualPage, Color.White, 286, 286)


        Else
            ' Only 90, 180 and 270 are handled; any other angle leaves the page unchanged.
            Select Case angleRotation
                Case 90
                    Me.oGdViewer.Rotate(RotateFlipType.Rotate90FlipNone)
                Case 180
                    oGdViewer.Rotate(RotateFlipType.Rotate180FlipNone)
                Case 270
                    oGdViewer.Rotate(RotateFlipType.Rotate270FlipNone)
            End Select

        End If

    End Sub
    ''' <summary>
    ''' Fait une rotation d'un certain angle sur l'image
    ''' </summary>
    ''' <param name="angleRotation">L'angle de rotation</param>
    ''' <remarks></remarks>
    Public Sub rotate(ByRef ImageList1 As System.Windows.Forms.ImageList, ByVal angleRotation As Integer, ByVal alPageNumber As ArrayList)
        If Me.bUpdatedPdf Then
            ' Each page is selected before the operation, and its thumbnail sits at the page
            ' number minus one.
            For i As Integer = 0 To alPageNumber.Count - 1
                Me.updatedPDF.SelectPage(CType(alPageNumber.Item(i), Integer))
                DlgWait.ApplyPageOperation(Me.updatedPDF, angleRotation, 906, 973)
                ImageList1.Images.Item(alPageNumber.Item(i) - 1) = ImgDoc.GetPageThumbnail(Me.oGdViewer, 120, 120, CType(alPageNumber.Item(i), Integer), Color.White, 299, 299)
            Next
            Me.oGdViewer.Redraw()
        Else
            For i As Integer = 0 To alPageNumber.Count - 1
                ' Each listed page is displayed in turn before rotating, so the view ends on the
                ' last listed page.
                Me.oGdViewer.DisplayPage(CType(alPageNumber.Item(i), Integer))
                Select Case angleRotation
                    Case 90
                        Me.oGdViewer.Rotate(RotateFlipType.Rotate90FlipNone)
                    Case 180
                        Me.oGdViewer.Rotate(RotateFlipType.Rotate180FlipNone)
                    Case 270
                        Me.oGdViewer.Rotate(RotateFlipType.Rotate270FlipNone)
                End Select
            Next

        End If


    End Sub
    ''' <summary>
    ''' Remove a page
    ''' </summary>
    ''' <param name="ImageList1">The image collection</param>
    ''' <remarks></remarks>
    Public Sub remove(ByRef ImageList1 As System.Windows.Forms.ImageList)
        ' Does nothing unless the file-path constructor loaded a PDF.
        If Me.bUpdatedPdf Then
            Dim actualPage As Integer = Me.updatedPDF.GetCurrentPage()
            ' The thumbnail index is the page number minus one.
            ImageList1.Images.RemoveAt(actualPage - 1)
            Me.updatedPDF.DeletePage(Me.updatedPDF.GetCurrentPage())
            Me.oGdViewer.Redraw()

        End If

    End Sub
    ''' <summary>
    ''' Remove a page
    ''' </summary>
    ''' <param name="ImageList1">The image collection</param>
    ''' <remarks></remarks>
    Public Sub remove(ByRef ImageList1 As System.Windows.Forms.ImageList, ByVal alPageNumber As ArrayList)

        If Me.bUpdatedPdf Then
            ' Sort needs every entry to be an Integer so that the entries compare.
            alPageNumber.Sort()

            ' Deleting from the highest page down keeps the lower page numbers and thumbnail
            ' indexes valid. Example: for pages 2 and 5, page 5 goes first; deleting 2 first would
            ' turn the old page 5 into page 4.
            For i As Integer = alPageNumber.Count - 1 To 0 Step -1
                DlgWait.ApplyPageOperation(Me.updatedPDF, CType(alPageNumber.Item(i), Integer), 302, 358)
                ImageList1.Images.RemoveAt(alPageNumber.Item(i) - 1)
            Next
            Me.oGdViewer.Redraw()

        End If


    End Sub
#End Region
#Region "Procedures d'affichages rehausses"
    ''' <summary>
    ''' Rehausse les textes recherche s'il y en a
    ''' </summary>
    ''' <param name="stopHighLight">Parametre permettant de savoir si on doit arreter le rehaussement</param>
    ''' <param name="pBarImport">La progress bar de l'importateur</param>
    ''' <param name="nbMc">Le nombre de metaclass</param>
    ''' <returns>true/false si le rehaussement est annule ou pas</returns>
    ''' <remarks></remarks>
    Public Function setHighLight(ByRef stopHighLight As Boolean, ByVal pBarImport As ProgressBar, ByVal nbMc As Integer) As Boolean


        ' Builds tableHighLight from the configured values before any page is shown. Rows are only
        ' recorded here; showHighLight draws them page by page later.
        Dim ListHighLightTextNoDup As New ArrayList
        Dim x1 As Single
        Dim y1 As Single
        Dim w1 As Single
        Dim h1 As Single
        Dim currentMcText As String
        'elimine les doublons dans la liste des MC a rechercher
        For i As Integer = 0 To listHighLightTextOri.Length - 1 Step 1
            If Not ListHighLightTextNoDup.Contains(listHighLightTextOri(i)) Then
                ListHighLightTextNoDup.Add(listHighLightTextOri(i))
            End If
        Next

        ' One occurrence counter per distinct original value, at the same index as in
        ' ListHighLightTextNoDup.
        Dim listOccurMC(ListHighLightTextNoDup.Count - 1) As Integer
        ' nbMc and the page count must both be at least 1 so that Value = 1 lies within the range.
        ' Maximum is an estimate: a step is taken per search attempt, not per page, and
        ' PerformStep stops at Maximum. Example: 3 values on 4 pages give a range of 1 to 12.
        pBarImport.Minimum = 1
        pBarImport.Maximum = nbMc * Me.oGdViewer.PageCount
        pBarImport.Step = 1
        pBarImport.Value = 1
        Dim actionHighlightMC(listHighLightText.Length - 1) As Boolean
        Dim numPage As Integer = 1
        For i As Integer = 0 To listHighLightText.Length - 1 Step 1
            actionHighlightMC(i) = False
        Next

        'Pour toutes les valeurs du fichier de conf
        Dim indMc As Integer = 0
        ' listHighLightText, listHighLightTextOri and listHighLightOccur are indexed together and
        ' must have the same length.
        While indMc < listHighLightText.Length And Not stopHighLight
            'Pour chaque McTexte Nodup
            If actionHighlightMC(indMc) = False Then
                currentMcText = listHighLightText(indMc)
                numPage = 1

                resetOccurMC(listOccurMC)

                Dim k As Integer = 1

                ' Every later entry with the same cleaned text is handled in this same pass, and
                ' they all share k and the page cursor numPage. listHighLightOccur therefore holds a
                ' rank counted across all of those entries. Example: two entries for one text with
                ' ranks 1 and 3 record the first accepted match, skip the second and record the
                ' third.
                For j As Integer = indMc To listHighLightText.Length - 1

                    If currentMcText = listHighLightText(j) Then
                        Dim endLoop As Boolean = False
                        ' numPage is not reset between entries of the same pass, so each entry resumes
                        ' on the page where the previous one stopped.
                        While numPage <= Me.oGdViewer.PageCount And Not endLoop = True And Not stopHighLight = True
                            pBarImport.PerformStep()
                            ' Lets the UI run during the scan; this is the only point where the
                            ' caller can set stopHighLight to cancel.
                            Application.DoEvents()
                            ' OccureTmp is the 1-based occurrence of this exact original value on
                            ' page numPage. It counts every hit, accepted or not, so the stored number
                            ' can be passed back to PdfSearchText later to find the same hit
                            ' again.
                            Dim OccureTmp As Integer = getHighLightedMC(listHighLightTextOri(j), ListHighLightTextNoDup, listOccurMC)
                            If Me.oGdViewer.PdfSearchText(numPage, listHighLightTextOri(j), OccureTmp, False, x1, y1, w1, h1) Then

                                If ctrlSearchText(1, numPage, listHighLightTextOri(j), x1, y1, w1, h1) Then
                                    ' Only the match whose rank equals the configured occurrence
                                    ' is recorded; earlier accepted matches just advance k.
                                    If k = listHighLightOccur(j) Then
                                        endLoop = True
                                        Dim temprow As DataRow = Me.tableHighLight.NewRow()

                                        temprow("search") = listHighLightText(j)
                                        temprow("value") = listHighLightTextOri(j)
                                        temprow("page") = numPage
                                        temprow("occurence") = OccureTmp
                                        temprow("Left") = x1
                                        temprow("Top") = y1
                                        temprow("Width") = w1
                                        temprow("Height") = h1

                                        Me.tableHighLight.Rows.Add(temprow)
                                    End If
                                    k = k + 1
                                End If
                                ' The counter advances after every hit, including the one just
                                ' recorded, so the next entry with the same original value starts
                                ' at the following occurrence.
                                addOccurMC(listHighLightTextOri(j), ListHighLightTextNoDup, listOccurMC)
                            Else
                                ' There is no further hit on this page, so the scan moves to the
                                ' next page and every occurrence counter restarts at 1.
                                numPage = numPage + 1
                                resetOccurMC(listOccurMC)
                            End If
                        End While

                        actionHighlightMC(j) = True
                    End If

                Next
            End If

            indMc = indMc + 1
        End While

        ' A cancelled scan keeps no partial results.
        If stopHighLight Then
            Me.tableHighLight.Clear()
        End If

        ' Indexed by 1-based page number, hence the upper bound of PageCount. Every entry starts
        ' False, so showHighLight draws each page on its first visit.
        ReDim nbPageHighLight(Me.oGdViewer.PageCount)
        For i As Integer = 0 To Me.oGdViewer.PageCount - 1
            nbPageHighLight(i) = False
        Next

        If Not stopHighLight Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Remet les occurences des MC a zero
    ''' </summary>
    ''' <param name="listOccurMC">Liste des occurences des MC a remettre a zero</param>
    ''' <remarks></remarks>
    Private Sub resetOccurMC(ByRef listOccurMC() As Integer)
        ' Counters restart at 1 because the occurrence numbers given to PdfSearchText start at 1.
        For j As Integer = 0 To listOccurMC.Length - 1 Step 1
            listOccurMC(j) = 1
        Next

    End Sub
    ''' <summary>
    ''' retourne l'occur d'une metaclass recherchee
    ''' </summary>
    ''' <param name="mcText">valeur de la metaclass recherchee</param>
    ''' <param name="ListHighLightTextNoDup">Liste des metaclass a rehausser sans doublons</param>
    ''' <param name="listOccurMC">listes de occurences des metaclass sans doublons</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getHighLightedMC(ByVal mcText As String, ByVal ListHighLightTextNoDup As ArrayList, ByRef listOccurMC() As Integer) As Integer
        ' mcText always comes from listHighLightTextOri, and every such value is in the
        ' de-duplicated list, so IndexOf does not return -1 here.
        Dim position As Integer = ListHighLightTextNoDup.IndexOf(mcText)
        Return listOccurMC(position)

    End Function
    ''' <summary>
    ''' ajoute une occurence pour la metaclass recherchee
    ''' </summary>
    ''' <param name="mcText">valeur de la metaclass recherchee</param>
    ''' <param name="ListHighLightTextNoDup">Liste des metaclass a rehausser sans doublons</param>
    ''' <param name="listOccurMC">listes de occurences des metaclass sans doublons</param>
    ''' <remarks></remarks>
    Private Sub addOccurMC(ByVal mcText As String, ByVal ListHighLightTextNoDup As ArrayList, ByRef listOccurMC() As Integer)
        Dim position As Integer = ListHighLightTextNoDup.IndexOf(mcText)
        listOccurMC(position) += 1
    End Sub
    ''' <summary>
    ''' Rehausse les textes recherche s'il y en a
    ''' </summary>
    ''' <param name="ipage">La page</param>
    ''' <remarks></remarks>
    Public Sub showHighLight(ByVal ipage As Integer)
        ' Draws every recorded highlight of the page, then marks the page so that navigation does
        ' not draw it again.
        If Me.bHighLight Then
            ' Pages past the end are ignored; nbPageHighLight only has entries up to PageCount.
            If ipage > Me.oGdViewer.PageCount Then
                Exit Sub
            End If

            Dim drows() As DataRow
            drows = Me.tableHighLight.Select("page =" & CType(ipage, String))
            Dim x As Single
            Dim y As Single
            Dim w As Single
            Dim h As Single

            For i As Integer = 0 To drows.Length - 1 Step 1
                If Me.oGdViewer.PdfSearchText(CStr(drows(i).Item("value")), CInt(drows(i).Item("occurence")), False) Then
                    ImgDoc.GetViewArea(Me.oGdViewer, x, y, w, h, 22, 27)
                    ' Region names combine the noRectangle prefix, the search text and the
                    ' occurrence, so they never equal the current-result name that navigation
                    ' removes.
                    Me.oGdViewer.AddRegion(Me.noRectangle & drows(i).Item("search") & "_" & drows(i).Item("occurence"), CType(x, Integer), CType(y, Integer), CType(w, Integer), CType(h, Integer), GdPicture.ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))
                End If
            Next
            Me.oGdViewer.ClearRect()
            Me.nbPageHighLight(ipage) = True
        End If
    End Sub
    ''' <summary>
    ''' Affiche un text.
    ''' </summary>
    ''' <param name="vText"></param>
    ''' <remarks></remarks>
    Public Sub showHighLightTest(ByVal vText As String)
        Dim idx As Integer = 1
        Me.oGdViewer.RemoveAllRegions()
        Dim x As Single
        Dim y As Single
        Dim w As Single
        Dim h As Single

        While Me.oGdViewer.PdfSearchText(vText, idx, True) = True
            ImgDoc.GetViewArea(Me.oGdViewer, x, y, w, h, 578, 591)
            Me.oGdViewer.AddRegion("SearchText" & idx, CType(x, Integer), CType(y, Integer), CType(w, Integer), CType(h, Integer), GdPicture.ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))
            idx += 1
        End While
    End Sub
#End Region
#Region "Procedures de filebound"
    ''' <summary>
    ''' retourne le nombre de pages
    ''' </summary>
    ''' <returns>Le nombre de pages</returns>
    ''' <remarks></remarks>
    Public Function getPageCount() As Integer
        Return Me.oGdViewer.PageCount
    End Function
    ''' <summary>
    ''' Affiche une image dans l'imagelist
    ''' </summary>
    ''' <param name="ImageList1">Le controle ou on va afficher l'image(l'imagelist)</param>
    ''' <param name="indPage">Le numero de la page</param>
    ''' <returns>true/false si la procedure se deroule bien ou pas</returns>
    ''' <remarks></remarks>
    Public Function initOneThumbNails(ByVal ImageList1 As System.Windows.Forms.ImageList, ByVal indPage As Integer) As Boolean
        ' indPage is 1-based, and the ImageList must already hold a slot at indPage - 1. Returns
        ' False only past the last page; a thumbnail that could not be made leaves the slot
        ' unchanged and still returns True.
        Dim imaging As New GdPictureImaging
        Dim bResult As Boolean
        If indPage <= Me.oGdViewer.PageCount Then
            Dim imageId As Integer = My.MyApplication.GetThumbnail(Me.oGdViewer, 120, 120, indPage, Color.Gray, 468, 428)
            If imageId <> 0 Then
                ' The bitmap is copied before the GdPicture image is released, so the ImageList
                ' keeps its own copy.
                ImageList1.Images(indPage - 1) = New Bitmap(imaging.GetBitmapFromGdPictureImage(imageId))
                Me.oGdViewer.ReleaseGdPictureImage(imageId)
            End If
            bResult = True
        Else
            bResult = False
        End If
        imaging.Dispose()
        imaging = Nothing
        Return bResult
    End Function
#End Region
#Region "Recherche de texte"
    ''' <summary>
    ''' S'initialise avant de rechercher un texte
    ''' </summary>
    ''' <param name="McText">Texte a rechercher</param>
    ''' <remarks></remarks>
    Public Sub initSearchMC(ByVal McText As String)
        lastSearchedText = McText
        ' Single quotes are doubled so the text can sit inside the quoted filter literal.
        Me.alSearchText = Me.tableHighLight.Select("search= '" & Replace(McText, "'", "''") & "'")
        If Me.alSearchText.Length > 0 Then
            currentSearchItem = 0
            showSearchMC()

        End If

    End Sub
    ''' <summary>
    ''' initSearchMC must run first so that alSearchText exists; McText is not used.
    ''' </summary>
    Public Function restartSearchMC(ByVal McText As String) As Boolean
        If Me.alSearchText.Length > 0 Then
            currentSearchItem = 0
            showSearchMC()
            Return True
        Else
            Return False
        End If

    End Function
    Public Function nextSearchMC() As Boolean

        ' Returns True when there are no results at all and False only at the last result;
        ' previousSearchMC mirrors this at the first result.
        If Not IsNothing(Me.alSearchText) AndAlso Me.alSearchText.Length > 0 Then
            If currentSearchItem < Me.alSearchText.Length - 1 Then
                currentSearchItem = currentSearchItem + 1
                showSearchMC()
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If

    End Function
    Public Function previousSearchMC() As Boolean
        If Not IsNothing(Me.alSearchText) AndAlso Me.alSearchText.Length > 0 Then
            If currentSearchItem > 0 Then
                currentSearchItem = currentSearchItem - 1
                showSearchMC()
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Draws the current entry of alSearchText as the single region named noRectangle, padded by 2
    ''' pixels per side with a red border, after moving to its page if needed.
    ''' </summary>
    Private Sub showSearchMC()
        ' Removing the previous region first keeps at most one current-result frame.
        Me.oGdViewer.RemoveRegionByName(Me.noRectangle)
        lastSearchedPage = CType(Me.alSearchText(currentSearchItem).Item("page"), String)
        lastSearchedOccurrence = CType(Me.alSearchText(currentSearchItem).Item("occurence"), String)
        If Me.oGdViewer.CurrentPage <> CType(lastSearchedPage, Double) Then
            ' getPage also draws the configured highlights of that page if they are not drawn yet.
            getPage(CType(lastSearchedPage, Integer))
        End If
        Dim x As Single
        Dim y As Single
        Dim w As Single
        Dim h As Single

        If Me.oGdViewer.PdfSearchText(CType(Me.alSearchText(currentSearchItem).Item("value"), String), CType(lastSearchedOccurrence, Integer), False) Then
            ImgDoc.GetViewArea(Me.oGdViewer, x, y, w, h, 24, 21)
            Dim i As Integer = Me.oGdViewer.AddRegion(Me.noRectangle, CType(x - 2, Integer), CType(y - 2, Integer), CType(w + 4, Integer), CType(h + 4, Integer), ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))
            Me.oGdViewer.SetRegionBorderWidth(i, 2)

            Me.oGdViewer.SetRegionBorderColor(i, Color.Red)
            If Not verifCenterOnRect(CType(x - 2, Integer), CType(y - 2, Integer), CType(w + 4, Integer), CType(h + 4, Integer)) Then
                Me.oGdViewer.CenterOnRect()
            End If
            Me.oGdViewer.ClearRect()
        End If

    End Sub

    ''' <summary>
    ''' True only when the rectangle lies strictly inside the visible area on both axes. Callers
    ''' recenter only otherwise, so a fully visible match does not move the view.
    ''' </summary>
    Private Function verifCenterOnRect(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean
        Dim result As Boolean = False

        Dim vx As Integer
        Dim vy As Integer
        Dim vh As Integer
        Dim vw As Integer
        ImgDoc.GetViewArea(Me.oGdViewer, vx, vy, vw, vh, 296, 294)
        If x > vx And x + w < vx + vw Then

            If y > vy And y + h < vy + vh Then
                result = True
            End If
        End If

        Return result
    End Function
    ''' <summary>
    ''' Recherche un text entire. Retourne le 1er ou tous les texts doivent etre entiers
    ''' </summary>
    ''' <param name="bEntireW">True: cherch le 1er text entier; false cherche des correspondances complètes</param>
    ''' <returns>Succes/Échec de la recherche</returns>
    ''' <remarks>True si le nouveau texte est trouves; false sinon</remarks>
    Public Function reStartSearchText(ByVal bEntireW As Boolean, ByVal searchedText As String) As Boolean
        If bEntireW Then
            Return searchTextN(0, 1, searchedText)
        Else
            Return searchTextN(0, 0, searchedText)
        End If
    End Function

    ''' <summary>
    ''' Recherche un text entiere. Retourne le prochain.
    ''' </summary>
    ''' <param name="bEntireW">True: cherch le 1er text entier; false cherche des correspondances complètes</param>
    ''' <param name="searchedText">Text à rechercher</param>
    ''' <returns>True si le nouveau texte est trouves; false sinon</returns>
    ''' <remarks></remarks>
    Public Function nextSearchText(ByVal bEntireW As Boolean, ByVal searchedText As String) As Boolean
        If bEntireW Then
            Return searchTextN(1, 1, searchedText)
        Else
            Return searchTextN(1, 0, searchedText)
        End If
    End Function

    ''' <summary>
    ''' Recherche un text entiere. Retourn le previous.
    ''' </summary>
    ''' <param name="bEntireW">True: cherch le 1er text entier; false cherche des correspondances complètes</param>
    ''' <param name="searchedText">text à cherche</param>
    ''' <returns>Succes/Échec de la recherche</returns>
    ''' <remarks></remarks>
    Public Function previousSearchText(ByVal bEntireW As Boolean, ByVal searchedText As String) As Boolean
        If bEntireW Then
            Return searchTextN(2, 1, searchedText)
        Else
            Return searchTextN(2, 0, searchedText)
        End If
    End Function

    ''' <summary>
    ''' Permet la top d'imprimer. Le user peut juste change le nombre de copies
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function printWithoutSetup() As Boolean
        ' Any exception is reported as False.
        Try

            ScanViewDoc.SetViewerOption(Me.oGdViewer, False, 96, 9)
            oGdViewer.PrintSetDocumentName(My.Application.Info.Title)
            ScanHelpers.RunViewerAction(Me.oGdViewer, 384, 463)
            Return True
        Catch em As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Permet la top d'imprimer. Le user peut changer le parametre de printing
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function printWithSetup() As Boolean
        Try
            oGdViewer.PrintSetDocumentName(My.Application.Info.Title)

            Return ImgDoc.ShowPrintDialog(oGdViewer, Me, 698, 663)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Rechercher un text
    ''' </summary>
    ''' <param name="code">Type de search. 0 si le debut; 1 si le next; 2 si le previous</param>
    ''' <param name="entireW">
    '''   0: on cherche le text contenue dans le param searchedText 
    '''   1: Cherche un text qui contient le text contenu dans le param searchedText
    ''' </param>
    ''' <param name="searchedText">Text a cherch</param>
    ''' <returns>true si la recherche a reussie; false sinon</returns>
    ''' <remarks></remarks>
    Private Function searchTextN(ByVal code As Integer, ByVal entireW As Integer, ByVal searchedText As String) As Boolean
        ' The page and item are saved so a failed search can return to the previous result.
        Dim lastNumPage As Integer = Me.oGdViewer.CurrentPage
        Dim lastCurrentSearchItem As Integer = currentSearchItem
        Me.oGdViewer.RemoveRegionByName(Me.noRectangle)
        Dim resultSearchText As Boolean = True
        ' Code 0 always restarts from page 1, scanning forward, for the text given.
        If code = 0 Then
            lastSearchedText = searchedText
            lastEntire = entireW
            resultSearchText = initSearchText(1, entireW, 1)
        Else
            ' A changed text or whole-word mode invalidates the collected results, so the scan
            ' restarts from the current page in the requested direction.
            If (searchedText <> lastSearchedText) Or (Not (entireW = lastEntire)) Then
                lastSearchedText = searchedText
                lastEntire = entireW
                resultSearchText = initSearchText(code, entireW, Me.oGdViewer.CurrentPage)
            ElseIf code = 1 Then
                ' A next search steps through the matches of the current page before scanning from
                ' the following page.
                If currentSearchItem < Me.alSearchText.Length - 1 Then
                    currentSearchItem = currentSearchItem + 1
                Else
                    'Next Page
                    resultSearchText = initSearchText(code, entireW, Me.oGdViewer.CurrentPage + 1)
                End If
            Else
                If currentSearchItem > 0 Then
                    currentSearchItem = currentSearchItem - 1
                Else
                    ' A previous search scans from the page before; on page 1 this asks for page
                    ' 0, which fails.
                    resultSearchText = initSearchText(code, entireW, Me.oGdViewer.CurrentPage - 1)
                End If
            End If
        End If

        If resultSearchText Then
            showSearchText()
            Return True
        Else
            ' On failure the results of the starting page are rebuilt and the former item
            ' restored, so the next call continues from where the user was.
            resultSearchText = initSearchText(code, entireW, lastNumPage)
            currentSearchItem = lastCurrentSearchItem
            Me.oGdViewer.RemoveAllRegions()
            Me.oGdViewer.DisplayPage(Me.oGdViewer.CurrentPage)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Recherche le text et remplit la table avec tous les texts trouves. 
    ''' Place la fenetre sur le 1er text trouve
    ''' </summary>
    ''' <returns>true si la recherche a reussie; false sinon</returns>
    ''' <remarks></remarks>
    Public Function initSearchText(ByVal code As Integer, ByVal entireW As Integer, ByVal SearchPage As Integer) As Boolean
        ' Code 1 scans forward from SearchPage and any other code scans backward. The scan stops
        ' at the first page with at least one accepted match, and all accepted matches of that
        ' page replace the rows of tableHighLight.
        Dim x As Single
        Dim y As Single
        Dim w As Single
        Dim h As Single

        ' Padding in inches around each match: 0.08 left and right, 0.04 above and below. Example:
        ' a match at (1.00, 2.00) of 0.50 x 0.20 gets a region at (0.92, 1.96) of 0.66 x 0.28.
        Dim dist As Single = 0.08

        ' An out-of-range page (0, or one past the last page, which next or previous can request)
        ' skips the scan and leaves tableHighLight and its regions as they were.
        If SearchPage > 0 And SearchPage <= Me.oGdViewer.PageCount Then
            'Init GdPicture selection
            Me.oGdViewer.RemoveAllRegions()
            Dim firstSearch As Boolean = False

            If code = 1 Then
                Dim i As Integer = SearchPage
                Dim j As Integer = 0

                tableHighLight.Rows.Clear()

                ' Stops at the first page that yields a row, or after the last page.
                While Me.tableHighLight.Rows.Count = 0 And i <= Me.oGdViewer.PageCount
                    'While exist occurence
                    While Me.oGdViewer.PdfSearchText(i, lastSearchedText, j + 1, False, x, y, w, h) = True
                        j = j + 1
                        If ctrlSearchText(entireW, i, lastSearchedText, x, y, w, h) Then
                            Dim oDataRow As DataRow
                            oDataRow = tableHighLight.NewRow

                            oDataRow.Item("search") = cleanText(lastSearchedText)
                            oDataRow.Item("value") = lastSearchedText
                            oDataRow.Item("page") = i
                            oDataRow.Item("occurence") = j
                            oDataRow.Item("Left") = x
                            oDataRow.Item("Top") = y
                            oDataRow.Item("Width") = w
                            oDataRow.Item("Height") = h

                            Me.tableHighLight.Rows.Add(oDataRow)

                            ' Only the first accepted match switches the display to its page.
                            If Not firstSearch Then
                                firstSearch = True
                                Me.oGdViewer.DisplayPage(i)
                            End If

                            'pour chaque occurence a rehausser
                            Me.oGdViewer.AddRegionInches(Me.noRectangle & CType(i, String) & "_" & CStr(j), x - dist, y - dist / 2, w + 2 * dist, h + dist, ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))
                        End If
                    End While

                    ' j restarts for the next page only when this page gave nothing.
                    If Me.tableHighLight.Rows.Count = 0 Then
                        i = i + 1
                        j = 0
                    End If
                End While
            Else
                Dim i As Integer = SearchPage
                Dim j As Integer = 0

                tableHighLight.Rows.Clear()

                While Me.tableHighLight.Rows.Count = 0 And i > 0
                    'While exist occurence
                    While Me.oGdViewer.PdfSearchText(i, lastSearchedText, j + 1, False, x, y, w, h) = True
                        j = j + 1
                        If ctrlSearchText(entireW, i, lastSearchedText, x, y, w, h) Then
                            Dim oDataRow As DataRow
                            oDataRow = tableHighLight.NewRow

                            oDataRow.Item("search") = cleanText(lastSearchedText)
                            oDataRow.Item("value") = lastSearchedText
                            oDataRow.Item("page") = i
                            oDataRow.Item("occurence") = j
                            oDataRow.Item("Left") = x
                            oDataRow.Item("Top") = y
                            oDataRow.Item("Width") = w
                            oDataRow.Item("Height") = h

                            Me.tableHighLight.Rows.Add(oDataRow)

                            If Not firstSearch Then
                                firstSearch = True
                                Me.oGdViewer.DisplayPage(i)
                            End If

                            'pour chaque occurence a rehausser
                            Me.oGdViewer.AddRegionInches(Me.noRectangle & CType(i, String) & "_" & CStr(j), x - dist, y - dist / 2, w + 2 * dist, h + dist, ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))
                        End If
                    End While

                    ' j restarts for the previous page only when this page gave nothing.
                    If Me.tableHighLight.Rows.Count = 0 Then
                        i = i - 1
                        j = 0
                    End If
                End While
            End If

            ' Single quotes are doubled so the cleaned text can sit inside the quoted filter
            ' literal.
            Me.alSearchText = Me.tableHighLight.Select("search= '" & Replace(cleanText(lastSearchedText), "'", "''", 1, -1, CompareMethod.Binary) & "'")

            If Me.tableHighLight.Rows.Count > 0 Then
                If code = 1 Then
                    currentSearchItem = 0
                Else
                    ' Going backward lands on the last match of the page, so a previous search
                    ' continues from the end of the earlier page.
                    currentSearchItem = Me.alSearchText.Length - 1
                End If
                Return True
            Else
                ' -1 marks no current result; showSearchText draws nothing for it.
                currentSearchItem = -1
                Return False
            End If
        End If

        ' Keeps currentSearchItem consistent with the rows left by the earlier search, while the
        ' call still reports failure.
        If Me.tableHighLight.Rows.Count > 0 Then
            currentSearchItem = 0
        Else
            currentSearchItem = -1
        End If
        Return False
    End Function
    ''' <summary>
    ''' Verifie si le rectangle (1/4 de pouce) contient la valeur recherche
    ''' </summary>
    ''' <param name="ipage">Numero de page</param>
    ''' <param name="sText">Valeur recherche</param>
    ''' <returns>true si le rectangle contient la valeur recherche, false sinon</returns>
    ''' <remarks></remarks>
    Public Function ctrlSearchText(ByVal entireW As Integer, ByVal ipage As Integer, ByVal sText As String, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Boolean
        ' With entireW 1 a hit is accepted only when the text read back from its rectangle, once
        ' cleaned, equals the cleaned search text or one of its %-separated pieces. Any other
        ' entireW value accepts every hit.
        Dim dist As Single = 0.01
        If entireW = 1 Then
            Dim areaText As String = PdfDoc.GetPageTextArea(Me.oGdViewer, ipage, Left, Top, Width, Height, 594, 635)
            Dim occur As Integer = 0
            ' While the area reads back as "_", it is widened by 0.01 inch per side on each try,
            ' for at most 10 tries, or 0.10 inch. Example: on the third try Left is reduced by
            ' 0.03 and Width grows by 0.06.
            While areaText = "_" And occur < 10
                occur = occur + 1
                areaText = PdfDoc.GetPageTextArea(Me.oGdViewer, ipage, Left - occur * dist, Top - occur * dist, Width + occur * 2 * dist, Height + occur * 2 * dist, 817, 792)
            End While

            If methodHighLight(areaText, sText) = 1 Then
                Return True
            Else
                Return False
            End If

        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Dessiner le rectangle du texte courant selectionne, puis centre sur le rectangle
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub showSearchText()
        ' 3 pixels of padding per side, so the region grows by 6 in each dimension.
        Dim dist As Single = 3
        ' currentSearchItem is -1 after a failed search, and nothing is drawn then.
        If currentSearchItem >= 0 And Me.alSearchText.Length > 0 Then

            lastSearchedOccurrence = CType(Me.alSearchText(currentSearchItem).Item("occurence"), String)
            If Me.oGdViewer.PdfSearchText(lastSearchedText, CType(lastSearchedOccurrence, Integer), False) Then
                Dim x As Single
                Dim y As Single
                Dim w As Single
                Dim h As Single

                ImgDoc.GetViewArea(Me.oGdViewer, x, y, w, h, 981, 984)
                Dim i As Integer = Me.oGdViewer.AddRegion(Me.noRectangle, CType(x - dist, Integer), CType(y - dist, Integer), CType(w + 2 * dist, Integer), CType(h + 2 * dist, Integer), ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))

                Me.oGdViewer.SetRegionBorderWidth(i, 2)
                Me.oGdViewer.SetRegionBorderColor(i, Color.Red)
                If Not verifCenterOnRect(CType(x - dist, Integer), CType(y - dist, Integer), CType(w + 2 * dist, Integer), CType(h + 2 * dist, Integer)) Then
                    Me.oGdViewer.CenterOnRect()
                End If


                Me.oGdViewer.ClearRect()

            End If
        End If
    End Sub
#End Region

#Region "Initialisation du GDViewerControle"
    ''' <summary>
    ''' Initialise le gdControle avec les bon configs
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setConfigGdViewer()

        ScanViewDoc.SetViewerOption(Me.oGdViewer, True, 101, 2)
        ScanHelpers.SetControlFlags(Me.oGdViewer, True, 534, 548)
        ScanViewDoc.SetViewerOption(Me.oGdViewer, False, 419, 509)
        Me.oGdViewer.AutoSize = False
        ScanViewDoc.ApplyColor(Me.oGdViewer, Color.White, 980, 1019)
        Me.oGdViewer.BackgroundImage = Nothing
        Me.oGdViewer.BackgroundImageLayout = ImageLayout.None
        ScanViewDoc.SetViewerOption(Me.oGdViewer, False, 498, 429)
        Me.oGdViewer.Cursor = Cursors.Default
        Me.oGdViewer.DisplayQuality = DisplayQuality.DisplayQualityBicubicHQ
        ScanViewDoc.SetViewerOption(Me.oGdViewer, True, 620, 561)
        Me.oGdViewer.DocumentAlignment = ViewerDocumentAlignment.DocumentAlignmentMiddleCenter
        Me.oGdViewer.DocumentPosition = ViewerDocumentPosition.DocumentPositionMiddleCenter
        ScanViewDoc.SetViewerOption(Me.oGdViewer, True, 976, 944)
        ScanViewDoc.SetViewerOption(Me.oGdViewer, True, 165, 196)
        ScanViewDoc.SetViewerOption(Me.oGdViewer, False, 486, 388)
        ScanViewDoc.SetViewerOption(Me.oGdViewer, False, 1018, 921)
        ScanViewDoc.SetViewerOption(Me.oGdViewer, False, 525, 617)
        ScanViewDoc.ApplyColor(Me.oGdViewer, Color.Black, 941, 925)
        Me.oGdViewer.Gamma = 1.0F
        ScanViewDoc.SetViewerOption(Me.oGdViewer, False, 710, 675)
        ScanViewDoc.SetViewerOption(Me.oGdViewer, False, 255, 153)
        Me.oGdViewer.Location = New Point(0, 0)
        ScanViewDoc.SetViewerOption(Me.oGdViewer, False, 919, 1008)
        Me.oGdViewer.MouseButtonForMouseMode = MouseButton.MouseButtonLeft
        Me.oGdViewer.MouseMode = ViewerMouseMode.MouseModePan
        Me.oGdViewer.MouseWheelMode = ViewerMouseWheelMode.MouseWheelModeZoom
        Me.oGdViewer.Name = "oGdViewer"
        Me.oGdViewer.PdfDisplayFormField = True

        Me.oGdViewer.RectBorderColor = Color.Black
        Me.oGdViewer.RectBorderSize = 1
        Me.oGdViewer.RectIsEditable = True
        Me.oGdViewer.ScrollBars = True
        Me.oGdViewer.ScrollLargeChange = CType(50, Short)
        Me.oGdViewer.ScrollSmallChange = CType(1, Short)
        Me.oGdViewer.SilentMode = False
        ' Sized from the panel, so Width and Height must be set before this runs, as every
        ' constructor does.
        Me.oGdViewer.Size = New Size(Me.Width, Me.Height)
        Me.oGdViewer.TabIndex = 6
        Me.oGdViewer.ZoomCenterAtMousePosition = False
        Me.oGdViewer.ZoomStep = 20
        Me.oGdViewer.ZoomMode = ViewerZoomMode.ZoomModeBestFit
        Me.oGdViewer.ForceTemporaryModeForPDF = True
        Me.oGdViewer.LockViewer = False
        Me.oGdViewer.RegionsAreEditable = False
    End Sub

    ''' <summary>
    ''' Initialise le gdControle avec les bon configs Touch
    ''' </summary>
    ''' <remarks></remarks>
    Public Function initTouch() As Boolean

        ScanViewDoc.SetViewerOption(Me.oGdViewer, False, 290, 330)
        Me.oGdViewer.MouseWheelMode = ViewerMouseWheelMode.MouseWheelModeNone
        ScanViewDoc.SetViewerOption(Me.oGdViewer, True, 286, 321)

        Me.oGdViewer.EnableMenu = False

        Return True
    End Function
    ''' <summary>
    ''' Enable the color management
    ''' </summary>
    ''' <param name="valueEnabled">Boolean value that indicates if the CMS is enabled or disabled.</param>
    ''' <remarks></remarks>
    Public Sub enableCMS(ByVal valueEnabled As Boolean)
        ScanViewDoc.SetViewerOption(Me.oGdViewer, valueEnabled, 1004, 908)
    End Sub

#End Region
#Region "Procedures privees"
    ''' <summary>
    ''' Verifie que le text a l'interieur du fichier respect le pattern
    ''' </summary>
    ''' <param name="text">Le texte dans le fichier</param>
    ''' <param name="Pattern">Le pattern a verifier</param>
    ''' <returns>-1 si le pattern n'est pas valide, 1 sinon</returns>
    ''' <remarks></remarks>
    Private Function methodHighLight(ByVal text As String, ByVal Pattern As String) As Integer

        ' Both sides go through cleanText, so case, accents and punctuation do not affect the
        ' match.
        Dim resultHighLight As Integer = -1
        Dim sPattern As String = cleanText(Pattern)
        Dim sText As String = cleanText(text)

        Dim tabText() As String
        ' A % in the cleaned text marks where a character outside the kept set, or a second
        ' underscore, stood. Each piece between the marks is tried as a whole word. Example: "Le
        ' Havre" cleans to "le%havre" and matches the pattern "havre".
        If InStr(sText, "%") > 0 Then
            tabText = Split(sText, "%")
            Dim i As Integer
            For i = 0 To tabText.Length - 1 Step 1
                ' An empty piece, left by two marks in a row, or a lone "_" is not compared.
                If tabText(i) <> "" And tabText(i) <> "_" Then
                    If compareStringSimple(sPattern, tabText(i)) = 1 Then
                        resultHighLight = 1
                        Exit For
                    End If
                End If
            Next
        Else
            If compareStringSimple(sPattern, sText) = 1 Then
                resultHighLight = 1
            Else
                resultHighLight = -1
            End If
        End If
        Return resultHighLight
    End Function
    ''' <summary>
    ''' Compare deux string
    ''' </summary>
    ''' <param name="sMC">Chaine 1</param>
    ''' <param name="sPattern">Chaine 2</param>
    ''' <returns>-1 si elle sont differentes, 1 sinon</returns>
    ''' <remarks></remarks>
    Private Function compareStringSimple(ByVal sMC As String, ByVal sPattern As String) As Integer
        ' An empty value, or a lone "_", never matches.
        If sPattern <> "" And sPattern <> "_" Then

            If sMC = sPattern Then
                Return 1
            Else
                Return -1
            End If
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Evite les sigles et les caracters speciaux
    ''' </summary>
    ''' <param name="s">Chaine a traiter</param>
    ''' <returns>La chaine traitee</returns>
    ''' <remarks></remarks>
    Private Function cleanText(ByVal s As String) As String
        ' Lower-cases, keeps a-z, 0-9 and a few symbols, folds accented letters to plain ones and
        ' turns every other character into %. Example: "Émile Zola" becomes "emile%zola".
        Dim oSB As New System.Text.StringBuilder
        Dim lowerText As String = LCase(s)
        Dim c1 As Char
        Dim c2 As Char
        For indLet As Integer = 1 To Len(lowerText)
            c1 = CType(Mid(lowerText, indLet, 1), Char)
            Select Case c1
                Case "a"c To "z"c
                    oSB.Append(c1)
                Case "0"c To "9"c
                    oSB.Append(c1)
                Case "à"c, "â"c, "ä"c, "ã"c, "á"c, "å"c
                    oSB.Append("a")
                Case "æ"c
                    oSB.Append("ae")
                Case "ç"c
                    oSB.Append("c")
                Case "é"c, "è"c, "ê"c, "ë"c
                    oSB.Append("e")
                Case "î"c, "ï"c, "ì"c, "í"c
                    oSB.Append("i")
                Case "ñ"c
                    ' ñ becomes three letters, so "niño" cleans to "ninnno".
                    oSB.Append("nnn")
                Case "ô"c, "ö"c, "ð"c, "ò"c, "ó"c
                    oSB.Append("o")
                Case "œ"c
                    oSB.Append("oe")
                Case "ù"c, "ú"c, "û"c, "ü"c
                    oSB.Append("u")
                Case "ý"c, "ÿ"c
                    oSB.Append("y")
                ' A literal % in the input is kept as %, so it cannot be told apart from a
                ' replaced character.
                Case "&"c, "#"c, "\"c, "+"c, "@"c, "£"c, "$"c, "€"c, "%"c, "µ"c, "§"c, "*"c
                    oSB.Append(c1)
                ' A run of underscores keeps only the first; each one after it becomes %. Example:
                ' "a__b" becomes "a_%b".
                Case "_"c
                    If c2 <> "_" Then
                        oSB.Append("_")
                    Else
                        oSB.Append("%")
                    End If
                Case Else
                    oSB.Append("%")
            End Select
            c2 = c1
        Next
        Return Trim(oSB.ToString)
    End Function

#End Region

#Region "helpers"
    Friend Shared Function ConcatThree(ByVal first As String, ByVal second As String, ByVal third As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return first & second & third
    End Function

    Friend Shared Function GetControls(ByVal target As Control, ByVal key1 As Integer, ByVal key2 As Integer) As Control.ControlCollection
        Return target.Controls
    End Function

    Friend Shared Function IntToString(ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return CStr(value)
    End Function

    Friend Shared Sub RunPdfCommand(ByVal pdf As GdPicturePDF, ByVal key1 As Integer, ByVal key2 As Integer)
        ' 90 starts a new empty document, 91 saves the graphics state of the current page before
        ' drawing, 92 closes the document.
        Select Case key2 Xor key1
            Case 90
                pdf.NewPDF()
            Case 91
                pdf.SaveGraphicsState()
            Case 92
                pdf.CloseDocument()
        End Select
    End Sub

    Friend Shared Sub ScaleImage(ByVal imaging As GdPictureImaging, ByVal imageId As Integer, ByVal percent As Single, ByVal mode As Drawing2D.InterpolationMode, ByVal key1 As Integer, ByVal key2 As Integer)
        imaging.Scale(imageId, percent, mode)
    End Sub

    Friend Shared Sub SetDisplayQuality(ByVal viewer As GdViewer, ByVal quality As DisplayQuality, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.DisplayQuality = quality
    End Sub

    Friend Shared Sub SetTwainPixelType(ByVal imaging As GdPictureImaging, ByVal pixelType As TwainPixelType, ByVal key1 As Integer, ByVal key2 As Integer)
        imaging.TwainSetPixelType(pixelType)
    End Sub

    Friend Shared Sub ShowTwainSourceDialog(ByVal imaging As GdPictureImaging, ByVal handle As IntPtr, ByVal key1 As Integer, ByVal key2 As Integer)
        imaging.TwainShowSetupDialogSource(handle)
    End Sub
#End Region
End Class
End Namespace
