Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        Sub New()
            Global.Projet3.DlgParamPdf.YG()
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Projet3.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property A() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Annexe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Annexe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Annexe_Remarque() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Annexe-Remarque", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Code() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Code", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Code_Ref() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Code_Ref", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dep() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dep", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dep_Annexe_Original() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dep-Annexe-Original", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dep_Original() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dep-Original", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dossier_Nouveau() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dossier_Nouveau", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Effacer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Effacer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ent", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ent_Ref() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ent_Ref", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ent_Ref_Annexe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ent_Ref-Annexe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ent_Ref_Annexe_Index() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ent_Ref_Annexe_Index", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ent_Ref_Annexe_index_supp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ent_Ref_Annexe_index_supp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ent_Ref_Annexe_Remarque() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ent_Ref_Annexe-Remarque", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ent_Ref_Index() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ent_Ref_Index", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ent_Ref_Index_Remarque() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ent_Ref_Index-Remarque", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ent_Ref_Remarque() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ent_Ref-Remarque", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Import", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Index() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Index", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Sup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sup", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Sup_Annexe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sup-Annexe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Sup_Annexe_Remarque() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sup-Annexe_Remarque", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Sup_Remarque() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sup_Remarque", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Titre_Grisé() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Titre_Grisé", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Title() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Title", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ToC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Toc_Modification() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Toc_Modification", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Toc_Modification_Annotation_Effacer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Toc_Modification-Annotation-Effacer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Toc_Modification_Annotation_Ecrire() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Toc_Modification-Annotation-Ecrire", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Toc_Modification_Surligner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Toc_Modification-Surligner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Toc_Regroupement() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Toc_Regroupement", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Toc_Regroupement_Rotation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Toc_Regroupement-Rotation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Toc_Scanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Toc_Scanner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Sub SetCurrentCell(ByVal c As System.Windows.Forms.DataGridView, ByVal e As System.Windows.Forms.DataGridViewCell, ByVal l As Integer, ByVal m As Integer)
            Do Until (m Xor l) = 13
            Loop
            c.CurrentCell = e
        End Sub
        
        Friend Sub RecordProjectError(ByVal c As System.Exception, ByVal e As Integer, ByVal l As Integer)
            Do Until (l Xor e) = 93
            Loop
            Global.Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(c)
        End Sub
        
        Friend Function GetVisibleRowPosition(ByVal c As System.Windows.Forms.DataGridView, ByVal e As Integer, ByVal l As Integer) As Integer
            Do
                Select Case l Xor e
                    Case 78
                        Return c.FirstDisplayedScrollingRowIndex
                    Case 79
                        Return c.RowCount
                End Select
            Loop
        End Function
        
        Friend Sub DispatchImageAction(ByVal c As Global.Projet2LibScan.ViewImage, ByVal e As Integer, ByVal l As Integer)
            Do
                Select Case l Xor e
                    Case 86
                        c.eraseAnnotation()
                        Return
                    Case 87
                        c.writeAnnotation()
                        Return
                    Case 88
                        c.rotateImg()
                        Return
                End Select
            Loop
        End Sub
        
        Friend Function MeasureTextSize(ByVal c As System.Drawing.Graphics, ByVal e As String, ByVal l As System.Drawing.Font, ByVal m As Integer, ByVal v As Integer) As System.Drawing.SizeF
            Do Until (v Xor m) = 13
            Loop
            Return c.MeasureString(e, l)
        End Function
        
        Friend Function GetSelectedListItem(ByVal c As System.Windows.Forms.ListBox, ByVal e As Integer, ByVal l As Integer) As Object
            Do Until (l Xor e) = 8
            Loop
            Return c.SelectedItem
        End Function
        
        Friend Sub RemoveFromList(ByVal c As System.Collections.ArrayList, ByVal e As Object, ByVal l As Integer, ByVal m As Integer)
            Do Until (m Xor l) = 26
            Loop
            c.Remove(e)
        End Sub
        
        Friend Function ReadStreamBytes(ByVal c As System.IO.Stream, ByVal e As Byte(), ByVal l As Integer, ByVal m As Integer, ByVal v As Integer, ByVal w As Integer) As Integer
            Do Until (w Xor v) = 89
            Loop
            Return c.Read(e, l, m)
        End Function
        
        Friend Sub ApplyCellFont(ByVal c As System.Windows.Forms.DataGridViewCellStyle, ByVal e As System.Drawing.Font, ByVal l As Integer, ByVal m As Integer)
            Do Until (m Xor l) = 11
            Loop
            c.Font = e
        End Sub
        
        Friend Function GetDroppedFiles(ByVal c As Integer, ByVal e As Integer) As System.Collections.Specialized.StringCollection
            Do Until (e Xor c) = 109
            Loop
            Return System.Windows.Forms.Clipboard.GetFileDropList()
        End Function
        
        Friend Function GetRectangleHeight(ByVal c As Global.Aspose.Pdf.Rectangle, ByVal e As Integer, ByVal l As Integer) As Double
            Do Until (l Xor e) = 107
            Loop
            Return c.Height
        End Function
        
        Friend Function BeginSqliteTransaction(ByVal c As Global.System.Data.SQLite.SQLiteConnection, ByVal e As System.Data.IsolationLevel, ByVal l As Integer, ByVal m As Integer) As Global.System.Data.SQLite.SQLiteTransaction
            Do Until (m Xor l) = 30
            Loop
            Return c.BeginTransaction(e)
        End Function
    End Module
End Namespace
