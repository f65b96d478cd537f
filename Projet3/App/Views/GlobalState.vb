' Shared state and helpers for a scanning and OCR application whose forms reach everything through
' this module's public fields. StartWorker runs RunOcrWorker on a new thread, which OCRs pages of
' the PDF at PdfFilePath until told to stop. _workerIdle passes control between them: StartWorker
' acts only while it is True, and the worker sets it back to True as its very last step. Settings
' are read and written under names built from three parts, and these drive the OCR options, the
' culture choice, the saved PDF path and the scanner parameters. The rest localizes control trees,
' styles buttons, searches folders, formats a count label and checks limits with a modal dialog.
Imports Projet3
Imports Projet2LibScan
Imports System.IO
Imports System.Globalization
Imports System.Threading

Namespace Global.App.Views
    ''' <summary>
    ''' Its signature matches SetPageCountLabel, which is the handler that StatusCallbackHandler
    ''' holds by default.
    ''' </summary>
    Public Delegate Sub StatusCallback(ByVal label As Label, ByVal text As String, ByVal count As Integer)

    Partial Module GlobalState
        ''' <summary>
        ''' ConfigSectionName and ConfigGroupName come from the same lookup value, so both hold the
        ''' same string.
        ''' </summary>
        Public ConfigSectionName As String = ScanHelpers.DecryptLookupString(987060117)
        Public ConfigGroupName As String = ScanHelpers.DecryptLookupString(987060117)
        Public PdfPathKey As String = ScanHelpers.DecryptLookupString(987060154)
        Public ConfigKeyName As String = ScanHelpers.DecryptLookupString(987060118)
        ''' <summary>
        ''' Set by TryLoadSavedPdf or BrowseForPdf and read by RunOcrWorker when it opens the page
        ''' container, so it must be set before StartWorker is called.
        ''' </summary>
        Public PdfFilePath As String
        Public ScanDocument As Projet3.DataScanPage
        Public ProjectId As Integer
        ''' <summary>
        ''' Compared with True inside the worker loop. While it is True, the worker keeps polling
        ''' for new pages even after a pass that found none.
        ''' </summary>
        Public ProcessingFlag As Object
        ''' <summary>
        ''' Bound once. Each call to StartWorker creates a new Thread from this same delegate.
        ''' </summary>
        Public WorkerStart As ThreadStart = AddressOf RunOcrWorker
        Public _workerThread As Thread
        ''' <summary>
        ''' The gate between StartWorker, WaitForWorker and RunOcrWorker. As a Boolean field it
        ''' starts as False, so StartWorker does nothing until something sets it to True.
        ''' </summary>
        Public _workerIdle As Boolean
        ''' <summary>
        ''' _ocrActive is True only while a single page is being converted. Setting _isPdfDone ends
        ''' the worker loop at its next check, and the worker clears the flag again before it exits.
        ''' </summary>
        Public _ocrActive, _isPdfDone As Boolean
        Public _pendingCount As Integer
        Public MainForm As Projet3.frmMain
        Public PageViewForm As Projet3.frmPageView
        Public ImageForm As Projet3.frmImage
        Public ThumbnailBytes As Byte()
        Public PdfBytes As Byte()
        Public CurrentThumbnail As Projet3.DataScanPageThumbnail
        Public CurrentImage As Image
        Public IsBusy, IsCancelled, IsLoaded As Boolean
        Public StartupStage As Integer
        Public StatusCallbackHandler As StatusCallback = AddressOf SetPageCountLabel
        Public PageViewMode As Integer
        Public Initialized As Boolean
        ''' <summary>
        ''' Both stay at 0 unless assigned. With 0, CheckPageLimit and CheckThresholdLimit show
        ''' their dialog for any count or value that is not negative.
        ''' </summary>
        Public PageLimit, ThresholdLimit As Integer

        ''' <summary>
        ''' The flag is cleared before the thread is created, so a second call made while a worker
        ''' is running returns without starting another one.
        ''' </summary>
        Public Sub StartWorker()
            If _workerIdle = True Then
                _workerIdle = False
                _workerThread = New Thread(WorkerStart)
                ' The new thread is passed to helpers along with ThreadPriority.BelowNormal and
                ' True before it starts.
                Projet3.DataGen.SetThreadPriority(_workerThread, System.Threading.ThreadPriority.BelowNormal, 909, 996)
                Projet3.DlgListeValues.SetThreadBackground(_workerThread, True, 87, 71)
                ' SetApartmentState must run before Start, because it throws once the thread has
                ' started.
                _workerThread.SetApartmentState(ApartmentState.STA)
                _workerThread.Start()
            End If
        End Sub

        ''' <summary>
        ''' The loop ends only when _workerIdle becomes True, so call this only while a worker is
        ''' running or after the flag has been set to True.
        ''' </summary>
        Public Sub WaitForWorker()
            ' Blocks the caller until the worker sets _workerIdle to True. Messages are pumped
            ' once a second so the UI keeps repainting while it waits.
            While (_workerIdle = False)
                Projet3.DlgWaitOcr.ProcessMessages(702, 708)
                Projet3.DataScanView.Pause(1000, 486, 490)
            End While
        End Sub

        ''' <summary>
        ''' Thread body. It builds the OCR container from settings, opens the page container on
        ''' PdfFilePath, and then takes one pending page per pass until no page is left and
        ''' ProcessingFlag is not True, or until _isPdfDone is set.
        ''' </summary>
        Public Sub RunOcrWorker()
            Dim binary, binaryOCR As Byte()
            Dim sourceValue, targetValue As String
            Dim page_id, rotation, pdfCompress As Integer
            Dim windowHandle As IntPtr
            sourceValue = My.MyApplication.ConvertToString(ReadSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), Projet3.DlgAnnotationParam.ReadResourceString(2051597247)), 255, 171)
            targetValue = My.MyApplication.ConvertToString(ReadSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987059890), Projet3.DlgAnnotationParam.ReadResourceString(2051597247)), 194, 150)
            ' windowHandle is never assigned, so IntPtr.Zero is passed.
            Dim scanDoc As ScanViewDoc = New ScanViewDoc(sourceValue, targetValue, windowHandle, 200, 400, Projet3.DlgAnnotationParam.ReadResourceString(2051597079))
            ' The compression value read from settings is converted to an integer and passed
            ' through CalculatePdfCompress before it is applied to scanDoc.
            pdfCompress = ScanHelpers.CalculatePdfCompress(ViewHelpers.ConvertToInt(ReadSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), Projet3.DlgAnnotationParam.ReadResourceString(2051596800)), 700, 668))
            Projet3.CollectionHelper.SetScanCompress(scanDoc, pdfCompress, 507, 472)
            Dim scanPage As Projet3.DataScanPage = New Projet3.DataScanPage(PdfFilePath)
            ' Seeding page_id with 1 makes the loop condition hold on the first pass without the
            ' one-second pause.
            page_id = 1
            ' Example: after a pass with page_id = -1 and ProcessingFlag False, the loop exits.
            ' With ProcessingFlag True, it waits a second and asks again. A True _isPdfDone ends
            ' the loop in either case.
            While ((page_id <> -1 Or ProcessingFlag = True) And Not _isPdfDone)
                ' The pause runs only after a pass that found no page, so pending pages are
                ' processed back to back.
                If (page_id = -1) Then
                    Projet3.DlgWaitOcr.ProcessMessages(443, 449)
                    Projet3.DataScanView.Pause(1000, 766, 754)
                End If
                'DO OCR on page  
                page_id = scanPage.getNextPageToOcr()
                If (page_id <> -1) Then
                    ' The rotation is read before OCR, and this same value is stored with the text
                    ' at the end of the pass.
                    rotation = scanPage.getRotation(page_id)
                    ' Cleared before getPdfImg is asked to fill it, so that a page with no image
                    ' is caught by the check below.
                    binary = Nothing
                    scanPage.getPdfImg(page_id, binary)
                    ' When no image is available, the page is not marked in this pass, and the
                    ' worker waits a second before asking again.
                    If (Projet3.FPickImage.IsNothingValue(binary, 486, 471)) Then
                        Projet3.DlgWaitOcr.ProcessMessages(452, 446)
                        Projet3.DataScanView.Pause(1000, 924, 912)
                    Else
                        ' There is no Try around the conversion. An exception here ends the thread
                        ' with _ocrActive still True and _workerIdle never set.
                        _ocrActive = True
                        binaryOCR = Projet3.DlgListeValues.ConvertPdfToOcr(scanDoc, binary, My.MyApplication.ConvertToString(ReadSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), Projet3.DlgAnnotationParam.ReadResourceString(2051596875)), 55, 99), My.MyApplication.ConvertToString(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060023)), 451, 407), 28, 121)
                        _ocrActive = False
                        ' The OCR flag and rotation are recorded only when setPdfText reports
                        ' success. Otherwise the page is left unmarked.
                        If (scanPage.setPdfText(page_id, binaryOCR)) Then
                            scanPage.setOcr(page_id, 1)
                            scanPage.setRotationOcr(page_id, rotation)
                        End If
                    End If
                End If
                ' Both buffers are released and a collection is forced on every pass, so page
                ' images are not held through the pauses.
                binary = Nothing
                binaryOCR = Nothing
                System.GC.Collect()
            End While
            ' Clearing the stop request here keeps the next worker started from exiting at once.
            If (_isPdfDone = True) Then
                _isPdfDone = False
            End If
            ' Both containers are disposed before the idle flag is raised, so a waiter never sees
            ' the worker as finished while they are still open.
            scanDoc.Dispose()
            scanDoc = Nothing
            scanPage.dispose()
            scanPage = Nothing
            System.GC.Collect()
            ' Set only after the container and page are disposed. StartWorker and WaitForWorker
            ' read this flag as "worker finished", so it must stay the last step.
            _workerIdle = True
        End Sub

        ''' <summary>
        ''' The lookup name is section, separator, group, separator and key joined in that order.
        ''' Any exception returns Nothing, so callers must handle Nothing, for example through their
        ''' conversion helpers.
        ''' </summary>
        Public Function ReadSetting(ByVal section As String, ByVal group As String, ByVal key As Object) As Object
            Try
                Return ViewHelpers.AppSettings(My.MyApplication.ConvertToString(Projet3.DataScanDoc.ComputeObjectOperation(Projet3.Form1.JoinStrings(Projet3.Form1.JoinStrings(Projet3.Form1.JoinStrings(section, ScanHelpers.DecryptLookupString(987060119), 985, 924), group, 317, 376), ScanHelpers.DecryptLookupString(987060119), 790, 851), key, 33, 114), 342, 258))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The name is built from section, group and key with a separator between each. Any
        ''' exception is swallowed, so a write that fails has no visible effect for the caller.
        ''' </summary>
        Public Sub WriteSetting(ByVal section As String, ByVal group As String, ByVal key As String, ByVal value As Object)
            Try
                Dim settings As My.MySettings = ViewHelpers.AppSettings
                Projet3.DlgImage.SetSettingValue(settings, Projet3.DlgParamPdf.ConcatStrings(New String() {section, Projet3.DlgAnnotationParam.ReadResourceString(2051597028), group, Projet3.DlgAnnotationParam.ReadResourceString(2051597028), key}, 645, 724), Projet3.frmImage.GetObjectValueOrNot(value, 985, 991), 18, 116)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Returns True, or False if anything throws. For example, CultureInfo throws for an
        ''' unknown culture name, and then neither the thread nor the resources are changed. Writes
        ''' made before a later failure stay in place.
        ''' </summary>
        Public Function ApplyCulture(ByVal owner As Object, ByVal cultureName As String, ByVal resources As Projet3.DataRsx) As Object
            Try
                ' The second argument, True, means the user's overrides of the culture's settings
                ' are used.
                Dim culture As CultureInfo = New CultureInfo(cultureName, True)
                ' The culture and UI culture are applied to the thread returned by
                ' GetCurrentThread, which is the caller's thread. The OCR worker thread is not
                ' changed here.
                Projet3.DlgAbout.SetThreadCulture(Projet3.DlgAnnotationParam.GetCurrentThread(686, 725), culture, 592, 556)
                Projet3.DlgInfo.SetUiCulture(Projet3.DlgAnnotationParam.GetCurrentThread(168, 211), culture, 902, 973)
                resources.setCi(culture)
                WriteSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060063), Projet3.DlgAnnotationParam.ReadResourceString(2051596831), cultureName)
                ' The two branches write different option values and set StartupStage to 2 or 1,
                ' so other code can tell which branch ran.
                If (Projet3.SqlTool.CompareStrings(cultureName, Projet3.DlgAnnotationParam.ReadResourceString(2051597031), False, 787, 821) <> 0) Then
                    WriteSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060113), Projet3.DlgAnnotationParam.ReadResourceString(2051597030))
                    If (Projet3.SqlTool.IsGreater(ReadSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), Projet3.DlgAnnotationParam.ReadResourceString(2051596875)), Projet3.DlgAnnotationParam.ReadResourceString(2051597079), False, 679, 730)) Then
                        WriteSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060088), Projet3.DlgAnnotationParam.ReadResourceString(2051597030))
                    End If
                    StartupStage = 2
                Else
                    WriteSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), Projet3.DlgAnnotationParam.ReadResourceString(2051597308), ScanHelpers.DecryptLookupString(987060112))
                    If (Projet3.SqlTool.IsGreater(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060088)), ScanHelpers.DecryptLookupString(987059956), False, 70, 59)) Then
                        WriteSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), Projet3.DlgAnnotationParam.ReadResourceString(2051596875), ScanHelpers.DecryptLookupString(987060112))
                    End If
                    StartupStage = 1
                End If
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Applies resources to target by its name, then walks its children depth first. For a
        ''' MenuStrip it follows the menu items instead of the Controls collection.
        ''' </summary>
        Public Sub ApplyResourcesRecursive(ByVal target As Control, ByVal resources As System.ComponentModel.ComponentResourceManager, ByVal culture As System.Globalization.CultureInfo)
            Projet3.DlgWaitOcr.ApplyLocalizedResources(resources, target, Projet3.dlgPdf.GetControlName(target, 88, 93), culture, 839, 848)
            If TypeOf target Is MenuStrip Then
                Dim menuStrip As MenuStrip = CType(target, MenuStrip)
                For Each item As ToolStripMenuItem In Projet3.DlgViewDoc.GetMenuItems(menuStrip, 460, 476)
                    ApplyResourcesToItem(item, resources, culture)
                Next
            Else
                For Each ctrl As Control In My.MyComputer.GetControls(target, 911, 900)
                    ApplyResourcesRecursive(ctrl, resources, culture)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Resources are applied only when a string exists for the item's name plus a suffix.
        ''' Drop-down children are visited even when the parent itself had no entry.
        ''' </summary>
        Private Sub ApplyResourcesToItem(ByVal item As ToolStripItem, ByVal resources As System.ComponentModel.ComponentResourceManager, ByVal culture As System.Globalization.CultureInfo)
            Dim Resource As String = Projet3.dlgParamMail.GetResourceString(resources, Projet3.Form1.JoinStrings(Projet3.DlgInfo.GetItemName(item, 270, 278), ScanHelpers.DecryptLookupString(987060115), 272, 341), culture, 990, 945)
            If Not Projet3.FPickImage.IsNothingValue(Resource, 751, 734) Then
                Projet3.DlgWaitOcr.ApplyLocalizedResources(resources, item, Projet3.DlgInfo.GetItemName(item, 726, 718), culture, 4, 19)
            End If
            If TypeOf item Is ToolStripMenuItem Then
                Dim MenuItem As ToolStripMenuItem = CType(item, ToolStripMenuItem)
                For Each sItem As ToolStripItem In Projet3.dlgParamMail.GetDropDownItems(MenuItem, 718, 642)
                    ApplyResourcesToItem(sItem, resources, culture)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Flat style with no border, a stretched background image, white text, a transparent
        ''' background, and gray (100, 100, 100) when hovered or pressed.
        ''' </summary>
        Public Sub StyleTransparentButton(ByVal button As Button)
            Projet3.DataScanPageImg.SetButtonFlatStyle(button, FlatStyle.Flat, 846, 842)
            Projet3.DragDataGridView.SetBorderSize(Projet3.DlgErr.GetFlatAppearance(button, 433, 463), 0, 1018, 967)
            Projet3.dlgParamMail.SetBackgroundImage(button, Global.Projet3.My.Resources.Dep_Original, 384, 440)
            Projet3.DlgAbout.SetBackgroundImageLayout(button, System.Windows.Forms.ImageLayout.Stretch, 833, 859)
            Projet3.DragDataGridView.SetForeColor(button, Projet3.DataRsx.ColorFromRgb(255, 255, 255, 434, 491), 47, 83)
            button.BackColor = System.Drawing.Color.Transparent
            button.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(100, 100, 100)
            button.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(100, 100, 100)
        End Sub

        ''' <summary>
        ''' Same styling as StyleTransparentButton, except for the background image resource.
        ''' </summary>
        Public Sub StyleButtonWithResource(ByVal button As Button)
            Projet3.DataScanPageImg.SetButtonFlatStyle(button, FlatStyle.Flat, 516, 512)
            Projet3.DragDataGridView.SetBorderSize(Projet3.DlgErr.GetFlatAppearance(button, 210, 172), 0, 279, 298)
            Projet3.dlgParamMail.SetBackgroundImage(button, Global.Projet3.My.Resources.Dossier_Nouveau, 654, 694)
            Projet3.DlgAbout.SetBackgroundImageLayout(button, System.Windows.Forms.ImageLayout.Stretch, 673, 699)
            Projet3.DragDataGridView.SetForeColor(button, Projet3.DataRsx.ColorFromRgb(255, 255, 255, 98, 59), 539, 615)
            button.BackColor = System.Drawing.Color.Transparent
            button.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(100, 100, 100)
            button.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(100, 100, 100)
        End Sub

        ''' <summary>
        ''' Returns a list with one entry per matching file, each passed through GetPathPart. The
        ''' list is empty when the first search returns the terminating value.
        ''' </summary>
        Public Function ListPdfFiles(ByVal folder As String) As ArrayList
            Dim file_ As ArrayList = New ArrayList()
            Dim filename As String = Projet3.DlgHighlightParam.FindFile(Projet3.Form1.JoinStrings(folder, Projet3.DlgAnnotationParam.ReadResourceString(2051597036), 448, 389), FileAttribute.Normal, 359, 267)
            While filename <> ScanHelpers.DecryptLookupString(987059956)
                Projet3.DlgWaitPdfOcr.AddToList(file_, Projet3.dlgInfoProgress.GetPathPart(filename, 503, 396), 637, 626)
                ' Dir() with no arguments continues the most recent Dir search. The FindFile call
                ' above must have started that search, and no other Dir search may run while this
                ' loop is going.
                filename = Dir()
            End While
            Return file_
        End Function

        ''' <summary>
        ''' The check reads the same section, group and key that BrowseForPdf writes. When the check
        ''' fails, PdfFilePath is left unchanged and False is returned.
        ''' </summary>
        Public Function TryLoadSavedPdf() As Boolean
            Dim result As Boolean = False
            If (Projet3.SqlTool.IsGreater(ReadSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060154), Projet3.DlgAnnotationParam.ReadResourceString(2051597012)), Projet3.DlgAnnotationParam.ReadResourceString(2051597079), False, 920, 996)) Then
                PdfFilePath = My.MyApplication.ConvertToString(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597013), ScanHelpers.DecryptLookupString(987060153)), 880, 804)
                result = True
            End If
            Return result
        End Function

        Public Function BrowseForPdf() As Boolean
            Dim filename As String = Nothing
            Dim openFileDlg As OpenFileDialog
            Dim result As Boolean = False
            openFileDlg = New OpenFileDialog()
            ' A single selection only. If the dialog is cancelled, filename stays Nothing and that
            ' Nothing goes through the path check below.
            Projet3.DlgMoveConfirm.SetMultiselect(openFileDlg, False, 7, 79)
            If (Projet3.dlgInfoProgress.ShowDialogForm(openFileDlg, 803, 837) = DialogResult.OK) Then
                filename = Projet3.DlgParamPdf.GetDialogFileName(openFileDlg, 343, 372)
            End If
            ' The path is stored and persisted only when the GetPathPart result matches the
            ' expected string. Any other choice returns False and leaves PdfFilePath as it was.
            If (Projet3.SqlTool.CompareStrings(Projet3.dlgInfoProgress.GetPathPart(filename, 1007, 913), Projet3.DlgAnnotationParam.ReadResourceString(2051597039), False, 267, 301) = 0) Then
                PdfFilePath = Projet3.DlgAnnotationParam.ReadResourceString(2051597038) & filename
                WriteSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060154), Projet3.DlgAnnotationParam.ReadResourceString(2051597012), PdfFilePath)
                result = True
            End If
            Return result
        End Function

        ''' <summary>
        ''' Fills all seven ByRef values from settings and always returns True. A missing setting
        ''' reaches CBool as Nothing and gives False, and reaches CStr as Nothing and gives Nothing.
        ''' </summary>
        Public Function LoadScanSettings(ByVal settingName As String, ByRef resolution As Integer, ByRef pixelType As Integer, ByRef duplex As Boolean, ByRef sourceName As String, ByRef propLoading As Integer, ByRef showUi As Boolean, ByRef profileName As String) As Boolean
            resolution = ViewHelpers.ConvertToInt(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060127)), 57, 25)
            pixelType = ViewHelpers.ConvertToInt(ReadSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), Projet3.DlgAnnotationParam.ReadResourceString(2051597041)), 588, 620)
            duplex = Projet3.DataScanDoc.ConvertToBool(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060120)), 856, 845)
            sourceName = My.MyApplication.ConvertToString(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987059859)), 355, 311)
            propLoading = ViewHelpers.ConvertToInt(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060060)), 681, 649)
            showUi = CBool(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060121)))
            profileName = CStr(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060088)))
            Return True
        End Function

        ''' <summary>
        ''' Fills the same outputs as LoadScanSettings from a partly different set of keys, and
        ''' always returns True.
        ''' </summary>
        Public Function LoadScanSettingsFromFile(ByVal settingName As String, ByRef resolution As Integer, ByRef pixelType As Integer, ByRef duplex As Boolean, ByRef sourceName As String, ByRef propLoading As Integer, ByRef showUi As Boolean, ByRef profileName As String) As Boolean
            resolution = ViewHelpers.ConvertToInt(ReadSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), Projet3.DlgAnnotationParam.ReadResourceString(2051597040)), 550, 518)
            pixelType = ViewHelpers.ConvertToInt(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060122)), 849, 881)
            duplex = Projet3.DataScanDoc.ConvertToBool(ReadSetting(Projet3.DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), Projet3.DlgAnnotationParam.ReadResourceString(2051597043)), 399, 410)
            ' sourceName is read from settings only when settingName matches the lookup value. Any
            ' other name gets a fixed lookup value.
            If (Projet3.SqlTool.CompareStrings(settingName, ScanHelpers.DecryptLookupString(987060134), False, 980, 1010) <> 0) Then
                sourceName = ScanHelpers.DecryptLookupString(987060100)
            Else
                sourceName = My.MyApplication.ConvertToString(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060123)), 219, 143)
            End If
            propLoading = ViewHelpers.ConvertToInt(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060101)), 712, 744)
            showUi = CBool(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060102)))
            profileName = CStr(ReadSetting(ScanHelpers.DecryptLookupString(987059893), Projet3.DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060113)))
            Return True
        End Function

        ''' <summary>
        ''' Searches the Program Files folder and three levels of subfolders below it. If nothing is
        ''' found, it derives a second root from that path and searches again. The result of the
        ''' second search is returned even if it is also the not-found value.
        ''' </summary>
        Public Function ResolveDataFolder(ByVal folderName As String) As String
            Dim foundPos As Integer
            Dim strdoc As String = Projet3.DlgAnnotationParam.ReadResourceString(2051597079)
            Dim searchRoot As String = Projet3.DlgViewDoc.GetFolderPath(Environment.SpecialFolder.ProgramFiles, 271, 299)
            ' This overwrites the initial value of strdoc.
            strdoc = FindFileRecursive(0, 3, searchRoot, folderName)
            If (Projet3.SqlTool.CompareStrings(strdoc, ScanHelpers.DecryptLookupString(987059956), False, 476, 506) = 0) Then
                ' When the marker is found at position p, the first p-1 characters are kept. For
                ' example, p = 17 keeps 16 characters, and that prefix is then passed through
                ' GetPathPart.
                foundPos = Projet3.DlgParamPdf.InStrReverse(searchRoot, Projet3.DlgAnnotationParam.ReadResourceString(2051597042), CompareMethod.Binary, 775, 832)
                If (foundPos > 0) Then
                    searchRoot = Projet3.dlgInfoProgress.GetPathPart(ViewHelpers.LeftPart(searchRoot, foundPos - 1, 922, 979), 992, 925)
                Else
                    ' When the marker is absent, a suffix is appended to the root instead.
                    searchRoot = searchRoot & Projet3.DlgAnnotationParam.ReadResourceString(2051597045)
                End If
                strdoc = FindFileRecursive(0, 3, searchRoot, folderName)
            End If
            Return strdoc
        End Function

        ''' <summary>
        ''' Depth-limited search that checks the files in path first, then recurses into each
        ''' subdirectory. Called with level 0 and maxLevel 3, it visits the root and subdirectory
        ''' levels 1 to 3: the level-3 call raises its level to 4, which fails the level &lt;=
        ''' maxLevel test, so it goes no deeper.
        ''' </summary>
        Public Function FindFileRecursive(ByVal level As Integer, ByVal maxLevel As Integer, ByVal path As String, ByVal fileName As String) As String
            Dim m_dir As DirectoryInfo
            Dim dir_entries As DirectoryInfo()
            Dim file_entries As FileInfo()
            ' Starts at the not-found value. Callers compare against that same value to detect
            ' failure.
            Dim result As String = ScanHelpers.DecryptLookupString(987059956)
            m_dir = New DirectoryInfo(path)
            ' Not inside a Try, so an unreadable root throws to the caller. For subdirectories,
            ' the exception is caught by the parent's loop.
            file_entries = Projet3.DlgParamScan.GetFiles(m_dir, 179, 183)
            For Each fileInfo1 As FileInfo In file_entries
                If (Projet3.SqlTool.CompareStrings(My.MyComputer.GetFileName(fileInfo1, 422, 508), fileName, True, 576, 615) = 0) Then
                    result = Projet3.DlgParamScan.GetFullName(fileInfo1, 298, 301)
                    Exit For
                End If
            Next
            ' Subdirectories are searched only when no file in this folder matched.
            If (Projet3.SqlTool.CompareStrings(result, ScanHelpers.DecryptLookupString(987059956), False, 965, 995) = 0) Then
                level = level + 1
                If (level <= maxLevel) Then
                    dir_entries = Projet3.frmMls.GetDirectories(m_dir, 161, 187)
                    If (dir_entries.Length > 0) Then
                        For Each dirInfo1 As DirectoryInfo In dir_entries
                            ' An exception in one subdirectory skips that subdirectory. result
                            ' keeps its previous value, and the loop moves on to the next
                            ' subdirectory.
                            Try
                                result = FindFileRecursive(level, maxLevel, Projet3.DlgParamScan.GetFullName(dirInfo1, 553, 558), fileName)
                                ' The loop stops at the first subdirectory whose result compares
                                ' greater than this string. That result is the one returned.
                                If (result > Projet3.DlgAnnotationParam.ReadResourceString(2051597079)) Then
                                    Exit For
                                End If
                            Catch ex As Exception
                            End Try
                        Next
                    End If
                End If
            End If
            Return result
        End Function

        ''' <summary>
        ''' For a count of 0 or less, the label gets a lookup value. A count of 1 and counts above 1
        ''' use different separators and different replacements inside text. For example, count 3
        ''' gives FormatCount(3), then a separator, then text after its replacement.
        ''' </summary>
        Public Sub SetPageCountLabel(ByVal label As Label, ByVal text As String, ByVal count As Integer)
            If (count > 0) Then
                If (count > 1) Then
                    Projet3.DlgAbout.SetLabelText(label, Projet3.DlgQuestion.JoinThree(Projet3.dlgPdf.FormatCount(count, 752, 728), ScanHelpers.DecryptLookupString(987059768), Projet3.dlgInfoProgress.ReplaceText(text, ScanHelpers.DecryptLookupString(987060008), Projet3.DlgAnnotationParam.ReadResourceString(2051596894), 1, -1, CompareMethod.Binary, 829, 837), 274, 349), 141, 189)
                Else
                    label.Text = Projet3.dlgPdf.FormatCount(count, 320, 360) & Projet3.DlgAnnotationParam.ReadResourceString(2051597091) & Replace(text, Projet3.DlgAnnotationParam.ReadResourceString(2051596895), ScanHelpers.DecryptLookupString(987059956), 1, -1, CompareMethod.Binary)
                End If
            Else
                label.Text = ScanHelpers.DecryptLookupString(987059956)
            End If
        End Sub

        ''' <summary>
        ''' Returns Black for light colors and White for dark ones. For white (255, 255, 255), 1 -
        ''' 255/255 = 0, which is below 0.5, so the result is Black. For gray (128, 128, 128), 1 -
        ''' 128/255 ≈ 0.498, so the result is also Black. For black, the value is 1, so the result
        ''' is White.
        ''' </summary>
        Public Function GetContrastingColor(ByVal color As Color) As Color
            Dim red As Integer = Projet3.DatabaseUpdate.GetRedComponent(color, 556, 559)
            Dim green As Integer = Projet3.DlgAnnotationParam.GetColorChannel(color, 904, 936)
            Dim blue As Integer = Projet3.DlgAnnotationParam.GetColorChannel(color, 151, 182)
            Dim luminance As Double = (1 - ((0.299 * red + 0.587 * green + 0.114 * blue) / 255))

            If (luminance < 0.5) Then
                Return System.Drawing.Color.Black
            Else
                Return System.Drawing.Color.White
            End If
        End Function

        ''' <summary>
        ''' ScanDocument must be set before this is called. Example with PageLimit 50: 49 pages
        ''' gives True, while 50 pages shows the modal dialog and returns False once it is closed.
        ''' </summary>
        Public Function CheckPageLimit(ByVal title As String, ByVal message As String) As Boolean
            If (ScanDocument.getNbScanPage(ProjectId, 3, False) < PageLimit) Then
                Return True
            Else
                ' The limit's text replaces a placeholder in message, and only the first
                ' occurrence onward is searched.
                Dim dv As New Projet3.DlgQuestion(title, Projet3.dlgInfoProgress.ReplaceText(message, Projet3.DlgAnnotationParam.ReadResourceString(2051596903), Projet3.dlgInfoProgress.GetPathPart(My.MyApplication.ConvertToString(PageLimit, 693, 736), 17, 108), 1, -1, CompareMethod.Binary, 408, 480), False)
                dv.ShowDialog()
                dv.Dispose()

                Return False
            End If
        End Function

        ''' <summary>
        ''' Same pattern as CheckPageLimit, but it tests the value passed in against ThresholdLimit.
        ''' A value equal to the limit already fails.
        ''' </summary>
        Public Function CheckThresholdLimit(ByVal value As Integer, ByVal title As String, ByVal message As String) As Boolean
            If (value < ThresholdLimit) Then
                Return True
            Else
                Dim dv As New Projet3.DlgQuestion(title, Projet3.dlgInfoProgress.ReplaceText(message, ScanHelpers.DecryptLookupString(987059852), Projet3.dlgInfoProgress.GetPathPart(My.MyApplication.ConvertToString(ThresholdLimit, 357, 304), 319, 322), 1, -1, CompareMethod.Binary, 980, 940), False)
                dv.ShowDialog()
                dv.Dispose()

                Return False
            End If
        End Function
    End Module
End Namespace
