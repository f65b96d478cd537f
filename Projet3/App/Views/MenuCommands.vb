' Holds the help path shared by the views and a set of menu key strings, and opens context help
' for a topic. ShowContextHelp reads CurrentPath, so that field has to be set before it is called.
Imports Projet3
Namespace Global.App.Views
Friend Module MenuCommands

    ''' <summary>
    ''' A module's Sub New runs once, before any of its members is first used, so
    ''' DlgParamPdf.StartUp always runs before ShowContextHelp.
    ''' </summary>
    Sub New()
        Projet3.DlgParamPdf.StartUp()
    End Sub

    Public Sub ShowContextHelp(ByVal owner As Control, ByVal topic As String)
        ' Help opens only when both checks pass; otherwise the call does nothing.
        If Not Projet3.FPickImage.IsNothingValue(CurrentPath, 228, 213) Then
            If Projet3.SqlTool.CompareStrings(Projet3.DlgHighlightParam.FindFile(CurrentPath, FileAttribute.Normal, 918, 1018), ScanHelpers.DecryptLookupString(987059956), False, 690, 660) > 0 Then
                Projet3.DlgListeValues.ShowControlHelp(owner, CurrentPath, HelpNavigator.TableOfContents, 193, 130)
                ' The topic is placed between two looked-up strings to build the keyword passed to
                ' Help.ShowHelp.
                Help.ShowHelp(owner, CurrentPath, ScanHelpers.DecryptLookupString(987060103) & topic & ScanHelpers.DecryptLookupString(987060096))
            End If
        End If
    End Sub

    Public Const HeaderHelp As String = "EnTeteAide", DocScan3D As String = "myDoc3D-Scan", [Default] As String = "Def", PrimaryCommands As String = "PriCom", MenuDocuments As String = "Menu-Documents", MenuTools As String = "Menu-Outils", MenuSettings As String = "Menu-Parametrage", MenuPdf As String = "Menu-Pdf", Scan As String = "Scan", Images As String = "Images", Grouping As String = "Regroupement", GroupingMove As String = "Regroupement-Deplacer", GroupingImages As String = "Regroupement-Images", GroupingModify As String = "Regroupement-Modification", GroupingAnnotation As String = "Regroupement-Modification-Annotation", GroupingHighlight As String = "Regroupement-Modification-Surligner", GroupingGroup As String = "Regroupement-Regroupement", GroupingRotation As String = "Regroupement-Rotation", GroupingScan As String = "Regroupement-Scanner", GroupingDelete As String = "Regroupement-Supprimer"

    ''' <summary>
    ''' ShowContextHelp uses this path both for the checks and as the help file.
    ''' </summary>
    Public CurrentPath As String
    Public BackupPath As String

End Module
End Namespace
