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
            Global.Projet3.DlgParamPdf.StartUp()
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
        
        Friend Sub SetCurrentCell(ByVal grid As System.Windows.Forms.DataGridView, ByVal cell As System.Windows.Forms.DataGridViewCell, ByVal key1 As Integer, ByVal key2 As Integer)
            Do Until (key2 Xor key1) = 13
            Loop
            grid.CurrentCell = cell
        End Sub
        
        Friend Sub RecordProjectError(ByVal ex As System.Exception, ByVal key1 As Integer, ByVal key2 As Integer)
            Do Until (key2 Xor key1) = 93
            Loop
            Global.Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex)
        End Sub
        
        Friend Function GetVisibleRowPosition(ByVal grid As System.Windows.Forms.DataGridView, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Do
                Select Case key2 Xor key1
                    Case 78
                        Return grid.FirstDisplayedScrollingRowIndex
                    Case 79
                        Return grid.RowCount
                End Select
            Loop
        End Function
        
        Friend Sub DispatchImageAction(ByVal view As Global.Projet2LibScan.ViewImage, ByVal key1 As Integer, ByVal key2 As Integer)
            Do
                Select Case key2 Xor key1
                    Case 86
                        view.eraseAnnotation()
                        Return
                    Case 87
                        view.writeAnnotation()
                        Return
                    Case 88
                        view.rotateImg()
                        Return
                End Select
            Loop
        End Sub
        
        Friend Function MeasureTextSize(ByVal graphics As System.Drawing.Graphics, ByVal text As String, ByVal font As System.Drawing.Font, ByVal key1 As Integer, ByVal key2 As Integer) As System.Drawing.SizeF
            Do Until (key2 Xor key1) = 13
            Loop
            Return graphics.MeasureString(text, font)
        End Function
        
        Friend Function GetSelectedListItem(ByVal list As System.Windows.Forms.ListBox, ByVal key1 As Integer, ByVal key2 As Integer) As Object
            Do Until (key2 Xor key1) = 8
            Loop
            Return list.SelectedItem
        End Function
        
        Friend Sub RemoveFromList(ByVal list As System.Collections.ArrayList, ByVal item As Object, ByVal key1 As Integer, ByVal key2 As Integer)
            Do Until (key2 Xor key1) = 26
            Loop
            list.Remove(item)
        End Sub
        
        Friend Function ReadStreamBytes(ByVal stream As System.IO.Stream, ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Do Until (key2 Xor key1) = 89
            Loop
            Return stream.Read(buffer, offset, count)
        End Function
        
        Friend Sub ApplyCellFont(ByVal style As System.Windows.Forms.DataGridViewCellStyle, ByVal font As System.Drawing.Font, ByVal key1 As Integer, ByVal key2 As Integer)
            Do Until (key2 Xor key1) = 11
            Loop
            style.Font = font
        End Sub
        
        Friend Function GetDroppedFiles(ByVal key1 As Integer, ByVal key2 As Integer) As System.Collections.Specialized.StringCollection
            Do Until (key2 Xor key1) = 109
            Loop
            Return System.Windows.Forms.Clipboard.GetFileDropList()
        End Function
        
        Friend Function GetRectangleHeight(ByVal rect As Global.Aspose.Pdf.Rectangle, ByVal key1 As Integer, ByVal key2 As Integer) As Double
            Do Until (key2 Xor key1) = 107
            Loop
            Return rect.Height
        End Function
        
        Friend Function BeginSqliteTransaction(ByVal connection As Global.System.Data.SQLite.SQLiteConnection, ByVal level As System.Data.IsolationLevel, ByVal key1 As Integer, ByVal key2 As Integer) As Global.System.Data.SQLite.SQLiteTransaction
            Do Until (key2 Xor key1) = 30
            Loop
            Return connection.BeginTransaction(level)
        End Function
    End Module
End Namespace
