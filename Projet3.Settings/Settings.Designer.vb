Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "Fonction de sauvegarde automatique My.Settings"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>  _
        Public Property App_Screen_Size() As String
            Get
                Return CType(Me("App_Screen_Size"),String)
            End Get
            Set
                Me("App_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property App_Screen_Location() As String
            Get
                Return CType(Me("App_Screen_Location"),String)
            End Get
            Set
                Me("App_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_ImgTemp_Path() As String
            Get
                Return CType(Me("App_ImgTemp_Path"),String)
            End Get
            Set
                Me("App_ImgTemp_Path") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ImageTemp.bmp")>  _
        Public Property App_ImgTemp_File() As String
            Get
                Return CType(Me("App_ImgTemp_File"),String)
            End Get
            Set
                Me("App_ImgTemp_File") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Img_Path() As String
            Get
                Return CType(Me("App_Img_Path"),String)
            End Get
            Set
                Me("App_Img_Path") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Img_XXX.bmp")>  _
        Public Property App_Img_File() As String
            Get
                Return CType(Me("App_Img_File"),String)
            End Get
            Set
                Me("App_Img_File") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("jdoe")>  _
        Public Property frmLogin_User_Login() As String
            Get
                Return CType(Me("frmLogin_User_Login"),String)
            End Get
            Set
                Me("frmLogin_User_Login") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\OCR")>  _
        Public Property App_Ocr_DictionaryPath() As String
            Get
                Return CType(Me("App_Ocr_DictionaryPath"),String)
            End Get
            Set
                Me("App_Ocr_DictionaryPath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property App_Ocr_ScannerParam() As String
            Get
                Return CType(Me("App_Ocr_ScannerParam"),String)
            End Get
            Set
                Me("App_Ocr_ScannerParam") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("150")>  _
        Public Property App_Ocr_Resolution() As String
            Get
                Return CType(Me("App_Ocr_Resolution"),String)
            End Get
            Set
                Me("App_Ocr_Resolution") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("24")>  _
        Public Property App_Ocr_BitDepth() As String
            Get
                Return CType(Me("App_Ocr_BitDepth"),String)
            End Get
            Set
                Me("App_Ocr_BitDepth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3")>  _
        Public Property App_Ocr_PixelTypeColor() As String
            Get
                Return CType(Me("App_Ocr_PixelTypeColor"),String)
            End Get
            Set
                Me("App_Ocr_PixelTypeColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Doc_TempDirPdf() As String
            Get
                Return CType(Me("App_Doc_TempDirPdf"),String)
            End Get
            Set
                Me("App_Doc_TempDirPdf") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("xxx")>  _
        Public Property App_Doc_PwdZipFile() As String
            Get
                Return CType(Me("App_Doc_PwdZipFile"),String)
            End Get
            Set
                Me("App_Doc_PwdZipFile") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("xxx")>  _
        Public Property App_Ocr_Licence() As String
            Get
                Return CType(Me("App_Ocr_Licence"),String)
            End Get
            Set
                Me("App_Ocr_Licence") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Doc_TempDirMail() As String
            Get
                Return CType(Me("App_Doc_TempDirMail"),String)
            End Get
            Set
                Me("App_Doc_TempDirMail") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("400")>  _
        Public Property App_Web_UrlMaxLength() As String
            Get
                Return CType(Me("App_Web_UrlMaxLength"),String)
            End Get
            Set
                Me("App_Web_UrlMaxLength") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("80")>  _
        Public Property App_Web_MailMaxLength() As String
            Get
                Return CType(Me("App_Web_MailMaxLength"),String)
            End Get
            Set
                Me("App_Web_MailMaxLength") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_DataBase_Name() As String
            Get
                Return CType(Me("App_DataBase_Name"),String)
            End Get
            Set
                Me("App_DataBase_Name") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_DataBase_Connection() As String
            Get
                Return CType(Me("App_DataBase_Connection"),String)
            End Get
            Set
                Me("App_DataBase_Connection") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("666")>  _
        Public Property frmDocList_Splitter_SplitterDistance() As String
            Get
                Return CType(Me("frmDocList_Splitter_SplitterDistance"),String)
            End Get
            Set
                Me("frmDocList_Splitter_SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Doc_TempDirFile() As String
            Get
                Return CType(Me("App_Doc_TempDirFile"),String)
            End Get
            Set
                Me("App_Doc_TempDirFile") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_DataBase_Pwd() As String
            Get
                Return CType(Me("App_DataBase_Pwd"),String)
            End Get
            Set
                Me("App_DataBase_Pwd") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("xxx")>  _
        Public Property App_OcrTessera_Licence() As String
            Get
                Return CType(Me("App_OcrTessera_Licence"),String)
            End Get
            Set
                Me("App_OcrTessera_Licence") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1000")>  _
        Public Property App_Import_NbFilesMax() As String
            Get
                Return CType(Me("App_Import_NbFilesMax"),String)
            End Get
            Set
                Me("App_Import_NbFilesMax") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("553")>  _
        Public Property frmImport_Splitter_SplitterDistance() As String
            Get
                Return CType(Me("frmImport_Splitter_SplitterDistance"),String)
            End Get
            Set
                Me("frmImport_Splitter_SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property frmDocSearchResult_Splitter_SplitterDistance() As String
            Get
                Return CType(Me("frmDocSearchResult_Splitter_SplitterDistance"),String)
            End Get
            Set
                Me("frmDocSearchResult_Splitter_SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmDocSearchResult_Screen_Location() As String
            Get
                Return CType(Me("frmDocSearchResult_Screen_Location"),String)
            End Get
            Set
                Me("frmDocSearchResult_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>  _
        Public Property frmDocSearchResult_Screen_Size() As String
            Get
                Return CType(Me("frmDocSearchResult_Screen_Size"),String)
            End Get
            Set
                Me("frmDocSearchResult_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmSearchResult_Screen_Location() As String
            Get
                Return CType(Me("frmSearchResult_Screen_Location"),String)
            End Get
            Set
                Me("frmSearchResult_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("900, 700")>  _
        Public Property frmSearchResult_Screen_Size() As String
            Get
                Return CType(Me("frmSearchResult_Screen_Size"),String)
            End Get
            Set
                Me("frmSearchResult_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Database_SaveDir() As String
            Get
                Return CType(Me("App_Database_SaveDir"),String)
            End Get
            Set
                Me("App_Database_SaveDir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2011-08-01")>  _
        Public Property App_Database_SaveTime() As String
            Get
                Return CType(Me("App_Database_SaveTime"),String)
            End Get
            Set
                Me("App_Database_SaveTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property frmSearchResult_Splitter_SplitterDistance() As String
            Get
                Return CType(Me("frmSearchResult_Splitter_SplitterDistance"),String)
            End Get
            Set
                Me("frmSearchResult_Splitter_SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Lic_Id() As String
            Get
                Return CType(Me("App_Lic_Id"),String)
            End Get
            Set
                Me("App_Lic_Id") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Ocr_PaperFormat() As String
            Get
                Return CType(Me("App_Ocr_PaperFormat"),String)
            End Get
            Set
                Me("App_Ocr_PaperFormat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmDocList_Sort_Column() As String
            Get
                Return CType(Me("frmDocList_Sort_Column"),String)
            End Get
            Set
                Me("frmDocList_Sort_Column") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmDocList_Sort_Order() As String
            Get
                Return CType(Me("frmDocList_Sort_Order"),String)
            End Get
            Set
                Me("frmDocList_Sort_Order") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DlgDocSearchResult_Sort_Column() As String
            Get
                Return CType(Me("DlgDocSearchResult_Sort_Column"),String)
            End Get
            Set
                Me("DlgDocSearchResult_Sort_Column") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DlgDocSearchResult_Sort_Order() As String
            Get
                Return CType(Me("DlgDocSearchResult_Sort_Order"),String)
            End Get
            Set
                Me("DlgDocSearchResult_Sort_Order") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmContactList_Sort_Column() As String
            Get
                Return CType(Me("frmContactList_Sort_Column"),String)
            End Get
            Set
                Me("frmContactList_Sort_Column") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmContactList_Sort_Order() As String
            Get
                Return CType(Me("frmContactList_Sort_Order"),String)
            End Get
            Set
                Me("frmContactList_Sort_Order") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmDocSearchResult_Sort_Column() As String
            Get
                Return CType(Me("frmDocSearchResult_Sort_Column"),String)
            End Get
            Set
                Me("frmDocSearchResult_Sort_Column") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmDocSearchResult_Sort_Order() As String
            Get
                Return CType(Me("frmDocSearchResult_Sort_Order"),String)
            End Get
            Set
                Me("frmDocSearchResult_Sort_Order") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmEntityList_Sort_Column() As String
            Get
                Return CType(Me("frmEntityList_Sort_Column"),String)
            End Get
            Set
                Me("frmEntityList_Sort_Column") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmEntityList_Sort_Order() As String
            Get
                Return CType(Me("frmEntityList_Sort_Order"),String)
            End Get
            Set
                Me("frmEntityList_Sort_Order") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmImport_SourceDD_Directory() As String
            Get
                Return CType(Me("frmImport_SourceDD_Directory"),String)
            End Get
            Set
                Me("frmImport_SourceDD_Directory") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Mail_Sender() As String
            Get
                Return CType(Me("App_Mail_Sender"),String)
            End Get
            Set
                Me("App_Mail_Sender") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("50")>  _
        Public Property App_Database_FileMaxLengthMo() As String
            Get
                Return CType(Me("App_Database_FileMaxLengthMo"),String)
            End Get
            Set
                Me("App_Database_FileMaxLengthMo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property App_Version_Application1() As String
            Get
                Return CType(Me("App_Version_Application1"),String)
            End Get
            Set
                Me("App_Version_Application1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property App_Version_Database1() As String
            Get
                Return CType(Me("App_Version_Database1"),String)
            End Get
            Set
                Me("App_Version_Database1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public Property App_Version_Application2() As String
            Get
                Return CType(Me("App_Version_Application2"),String)
            End Get
            Set
                Me("App_Version_Application2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Version_Application3() As String
            Get
                Return CType(Me("App_Version_Application3"),String)
            End Get
            Set
                Me("App_Version_Application3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property App_Version_Database2() As String
            Get
                Return CType(Me("App_Version_Database2"),String)
            End Get
            Set
                Me("App_Version_Database2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                    <ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XM" & _
            "LSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                        <string>fi" & _
            "reFox</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                        <string>mozilla</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                        <s" & _
            "tring>netscape</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                        <string>netscape6</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "             " & _
            "           <string>opera</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                    </ArrayOfString>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                " &  _
            "")>  _
        Public Property frmImport_SourceWeb_WebBrowsers() As String
            Get
                Return CType(Me("frmImport_SourceWeb_WebBrowsers"),String)
            End Get
            Set
                Me("frmImport_SourceWeb_WebBrowsers") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Mail_MailModel() As String
            Get
                Return CType(Me("App_Mail_MailModel"),String)
            End Get
            Set
                Me("App_Mail_MailModel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Mail_EmailClientsExe() As String
            Get
                Return CType(Me("App_Mail_EmailClientsExe"),String)
            End Get
            Set
                Me("App_Mail_EmailClientsExe") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property frmLogin_BdChoice_Display() As String
            Get
                Return CType(Me("frmLogin_BdChoice_Display"),String)
            End Get
            Set
                Me("frmLogin_BdChoice_Display") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200, 100")>  _
        Public Property DlgSourceWeb_Screen_Size() As String
            Get
                Return CType(Me("DlgSourceWeb_Screen_Size"),String)
            End Get
            Set
                Me("DlgSourceWeb_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100, 100, 255")>  _
        Public Property App_Ellipse_Backcolor1() As String
            Get
                Return CType(Me("App_Ellipse_Backcolor1"),String)
            End Get
            Set
                Me("App_Ellipse_Backcolor1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property App_Ellipse_Backcolor2() As String
            Get
                Return CType(Me("App_Ellipse_Backcolor2"),String)
            End Get
            Set
                Me("App_Ellipse_Backcolor2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property dlgSourceScanner_ScanChoice_Display() As String
            Get
                Return CType(Me("dlgSourceScanner_ScanChoice_Display"),String)
            End Get
            Set
                Me("dlgSourceScanner_ScanChoice_Display") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("myDoc3D.sqlite")>  _
        Public Property App_DataBase_DefaultName() As String
            Get
                Return CType(Me("App_DataBase_DefaultName"),String)
            End Get
            Set
                Me("App_DataBase_DefaultName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                    <ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XM" & _
            "LSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                        <string>Au" & _
            "cun</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                        <string>Outlook</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                        <" & _
            "string>Thunderbird</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                    </ArrayOfString>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                ")>  _
        Public Property App_Mail_EmailClients() As String
            Get
                Return CType(Me("App_Mail_EmailClients"),String)
            End Get
            Set
                Me("App_Mail_EmailClients") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("xxx")>  _
        Public Property App_Doc_LiZipFile() As String
            Get
                Return CType(Me("App_Doc_LiZipFile"),String)
            End Get
            Set
                Me("App_Doc_LiZipFile") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("591, 836")>  _
        Public Property App_FirstImg_Size() As String
            Get
                Return CType(Me("App_FirstImg_Size"),String)
            End Get
            Set
                Me("App_FirstImg_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgViewDoc_Screen_Size() As String
            Get
                Return CType(Me("DlgViewDoc_Screen_Size"),String)
            End Get
            Set
                Me("DlgViewDoc_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("7")>  _
        Public Property App_Database_SavePeriod() As String
            Get
                Return CType(Me("App_Database_SavePeriod"),String)
            End Get
            Set
                Me("App_Database_SavePeriod") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Database_ArchivDir() As String
            Get
                Return CType(Me("App_Database_ArchivDir"),String)
            End Get
            Set
                Me("App_Database_ArchivDir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Database_Dir() As String
            Get
                Return CType(Me("App_Database_Dir"),String)
            End Get
            Set
                Me("App_Database_Dir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Doc_ExportDir() As String
            Get
                Return CType(Me("App_Doc_ExportDir"),String)
            End Get
            Set
                Me("App_Doc_ExportDir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Search_ResultDir() As String
            Get
                Return CType(Me("App_Search_ResultDir"),String)
            End Get
            Set
                Me("App_Search_ResultDir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Help")>  _
        Public Property App_Help_Dir() As String
            Get
                Return CType(Me("App_Help_Dir"),String)
            End Get
            Set
                Me("App_Help_Dir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Mail_EmailClientPrefered() As String
            Get
                Return CType(Me("App_Mail_EmailClientPrefered"),String)
            End Get
            Set
                Me("App_Mail_EmailClientPrefered") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgSourceWeb_Screen_Location() As String
            Get
                Return CType(Me("DlgSourceWeb_Screen_Location"),String)
            End Get
            Set
                Me("DlgSourceWeb_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property App_First_Run() As String
            Get
                Return CType(Me("App_First_Run"),String)
            End Get
            Set
                Me("App_First_Run") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgSourceScanner_Screen_Location() As String
            Get
                Return CType(Me("DlgSourceScanner_Screen_Location"),String)
            End Get
            Set
                Me("DlgSourceScanner_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("840, 740")>  _
        Public Property DlgSourceScanner_Screen_Size() As String
            Get
                Return CType(Me("DlgSourceScanner_Screen_Size"),String)
            End Get
            Set
                Me("DlgSourceScanner_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgViewDoc_Screen_Location() As String
            Get
                Return CType(Me("DlgViewDoc_Screen_Location"),String)
            End Get
            Set
                Me("DlgViewDoc_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Ci_Culturename() As String
            Get
                Return CType(Me("App_Ci_Culturename"),String)
            End Get
            Set
                Me("App_Ci_Culturename") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("eng")>  _
        Public Property App_Ocr_DefaultLanguage() As String
            Get
                Return CType(Me("App_Ocr_DefaultLanguage"),String)
            End Get
            Set
                Me("App_Ocr_DefaultLanguage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Mail_EmailType() As String
            Get
                Return CType(Me("App_Mail_EmailType"),String)
            End Get
            Set
                Me("App_Mail_EmailType") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Mail_ImapServer() As String
            Get
                Return CType(Me("App_Mail_ImapServer"),String)
            End Get
            Set
                Me("App_Mail_ImapServer") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Mail_ImapPort() As String
            Get
                Return CType(Me("App_Mail_ImapPort"),String)
            End Get
            Set
                Me("App_Mail_ImapPort") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Mail_Pwd() As String
            Get
                Return CType(Me("App_Mail_Pwd"),String)
            End Get
            Set
                Me("App_Mail_Pwd") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property frmMail_Splitter_SplitterDistance() As String
            Get
                Return CType(Me("frmMail_Splitter_SplitterDistance"),String)
            End Get
            Set
                Me("frmMail_Splitter_SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1, 255, 1")>  _
        Public Property App_Color_Trans() As String
            Get
                Return CType(Me("App_Color_Trans"),String)
            End Get
            Set
                Me("App_Color_Trans") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property App_Color_ToolStrip3Label1() As String
            Get
                Return CType(Me("App_Color_ToolStrip3Label1"),String)
            End Get
            Set
                Me("App_Color_ToolStrip3Label1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property App_Screen_Zoom() As String
            Get
                Return CType(Me("App_Screen_Zoom"),String)
            End Get
            Set
                Me("App_Screen_Zoom") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property App_Exch_AuthSecOWA() As String
            Get
                Return CType(Me("App_Exch_AuthSecOWA"),String)
            End Get
            Set
                Me("App_Exch_AuthSecOWA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Exch_Domain() As String
            Get
                Return CType(Me("App_Exch_Domain"),String)
            End Get
            Set
                Me("App_Exch_Domain") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Exch_MailBoxUri() As String
            Get
                Return CType(Me("App_Exch_MailBoxUri"),String)
            End Get
            Set
                Me("App_Exch_MailBoxUri") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Exch_ServerName() As String
            Get
                Return CType(Me("App_Exch_ServerName"),String)
            End Get
            Set
                Me("App_Exch_ServerName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Exch_Username() As String
            Get
                Return CType(Me("App_Exch_Username"),String)
            End Get
            Set
                Me("App_Exch_Username") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Exch_Pwd() As String
            Get
                Return CType(Me("App_Exch_Pwd"),String)
            End Get
            Set
                Me("App_Exch_Pwd") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property App_Exch_ExchProtocol() As String
            Get
                Return CType(Me("App_Exch_ExchProtocol"),String)
            End Get
            Set
                Me("App_Exch_ExchProtocol") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("msg")>  _
        Public Property App_Exch_ExtractFormat() As String
            Get
                Return CType(Me("App_Exch_ExtractFormat"),String)
            End Get
            Set
                Me("App_Exch_ExtractFormat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("923, 540")>  _
        Public Property DlgDoc_Screen_Size() As String
            Get
                Return CType(Me("DlgDoc_Screen_Size"),String)
            End Get
            Set
                Me("DlgDoc_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgDoc_Screen_Location() As String
            Get
                Return CType(Me("DlgDoc_Screen_Location"),String)
            End Get
            Set
                Me("DlgDoc_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmArchive_Screen_Location() As String
            Get
                Return CType(Me("frmArchive_Screen_Location"),String)
            End Get
            Set
                Me("frmArchive_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("dropOk.dat")>  _
        Public Property App_DragDrop_FileEvtOk() As String
            Get
                Return CType(Me("App_DragDrop_FileEvtOk"),String)
            End Get
            Set
                Me("App_DragDrop_FileEvtOk") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property frmDocChoice_UnusedDocTypes_Hide() As String
            Get
                Return CType(Me("frmDocChoice_UnusedDocTypes_Hide"),String)
            End Get
            Set
                Me("frmDocChoice_UnusedDocTypes_Hide") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("dropEnd.dat")>  _
        Public Property App_DragDrop_FileEvtEnd() As String
            Get
                Return CType(Me("App_DragDrop_FileEvtEnd"),String)
            End Get
            Set
                Me("App_DragDrop_FileEvtEnd") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("600, 800")>  _
        Public Property DlgViewDocLight_FileScreen_Size() As String
            Get
                Return CType(Me("DlgViewDocLight_FileScreen_Size"),String)
            End Get
            Set
                Me("DlgViewDocLight_FileScreen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property DlgViewDocLight_FileScreen_Locked() As String
            Get
                Return CType(Me("DlgViewDocLight_FileScreen_Locked"),String)
            End Get
            Set
                Me("DlgViewDocLight_FileScreen_Locked") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgViewDocLight_Screen_Location() As String
            Get
                Return CType(Me("DlgViewDocLight_Screen_Location"),String)
            End Get
            Set
                Me("DlgViewDocLight_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgViewDocLight_Screen_Size() As String
            Get
                Return CType(Me("DlgViewDocLight_Screen_Size"),String)
            End Get
            Set
                Me("DlgViewDocLight_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property DlgViewDocLight_Screen_Zoom() As String
            Get
                Return CType(Me("DlgViewDocLight_Screen_Zoom"),String)
            End Get
            Set
                Me("DlgViewDocLight_Screen_Zoom") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property DlgViewDoc_Screen_Zoom() As String
            Get
                Return CType(Me("DlgViewDoc_Screen_Zoom"),String)
            End Get
            Set
                Me("DlgViewDoc_Screen_Zoom") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("returnMyDoc3DIHD.dat")>  _
        Public Property App_DragDrop_ReturnFile() As String
            Get
                Return CType(Me("App_DragDrop_ReturnFile"),String)
            End Get
            Set
                Me("App_DragDrop_ReturnFile") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                    <ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XM" & _
            "LSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                        <string>20" & _
            "03 &amp; 2007</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                        <string>2010</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                    </ArrayOfStr" & _
            "ing>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                ")>  _
        Public Property App_Exch_Version() As String
            Get
                Return CType(Me("App_Exch_Version"),String)
            End Get
            Set
                Me("App_Exch_Version") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmImport_Screen_Location() As String
            Get
                Return CType(Me("frmImport_Screen_Location"),String)
            End Get
            Set
                Me("frmImport_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("dropFileList.dat")>  _
        Public Property App_DragDrop_FileList() As String
            Get
                Return CType(Me("App_DragDrop_FileList"),String)
            End Get
            Set
                Me("App_DragDrop_FileList") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("60")>  _
        Public Property App_Ocr_PdfTempo() As String
            Get
                Return CType(Me("App_Ocr_PdfTempo"),String)
            End Get
            Set
                Me("App_Ocr_PdfTempo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("company")>  _
        Public Property App_Database_DefaultEn() As String
            Get
                Return CType(Me("App_Database_DefaultEn"),String)
            End Get
            Set
                Me("App_Database_DefaultEn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("société")>  _
        Public Property App_Database_DefaultFr() As String
            Get
                Return CType(Me("App_Database_DefaultFr"),String)
            End Get
            Set
                Me("App_Database_DefaultFr") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Ocr_ScanProtocol() As String
            Get
                Return CType(Me("App_Ocr_ScanProtocol"),String)
            End Get
            Set
                Me("App_Ocr_ScanProtocol") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Ocr_ScanSourceName() As String
            Get
                Return CType(Me("App_Ocr_ScanSourceName"),String)
            End Get
            Set
                Me("App_Ocr_ScanSourceName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Ocr_ScanWiaSourceId() As String
            Get
                Return CType(Me("App_Ocr_ScanWiaSourceId"),String)
            End Get
            Set
                Me("App_Ocr_ScanWiaSourceId") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property App_Ocr_WiaFeederOffsetAuto() As String
            Get
                Return CType(Me("App_Ocr_WiaFeederOffsetAuto"),String)
            End Get
            Set
                Me("App_Ocr_WiaFeederOffsetAuto") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Ocr_WiaFeederOffsetValue() As String
            Get
                Return CType(Me("App_Ocr_WiaFeederOffsetValue"),String)
            End Get
            Set
                Me("App_Ocr_WiaFeederOffsetValue") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("11.6")>  _
        Public Property App_Ocr_WiaFeederOffsetMax() As String
            Get
                Return CType(Me("App_Ocr_WiaFeederOffsetMax"),String)
            End Get
            Set
                Me("App_Ocr_WiaFeederOffsetMax") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("32 bits")>  _
        Public Property App_Version_Plateform() As String
            Get
                Return CType(Me("App_Version_Plateform"),String)
            End Get
            Set
                Me("App_Version_Plateform") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Screen_Type() As String
            Get
                Return CType(Me("App_Screen_Type"),String)
            End Get
            Set
                Me("App_Screen_Type") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
