''' <summary>
''' Shared strings and helpers: the DDL that SqlTool.initDB runs to create the database tables.
''' </summary>
Friend Class Form1

    ''' <summary>Page images, one row per scanned page.</summary>
    Friend Const CreateScanPageImgTable As String = "CREATE TABLE IF NOT EXISTS T_SCANPAGEIMG (ID_T_SCANPAGE INTEGER PRIMARY KEY, SCANIMG BLOB)"

    ''' <summary>Page thumbnails of a project, in page order.</summary>
    Friend Const CreateScanPageThumbnailTable As String = "CREATE TABLE IF NOT EXISTS T_SCANPAGETHUMBNAIL (ID_T_SCANPAGE_THUMBNAIL INTEGER PRIMARY KEY AUTOINCREMENT, ID_T_SCANPROJET INTEGER, ID_T_SCANPAGE INTEGER, NUM_PAGE INTEGER)"

    ''' <summary>Grouped documents of a project and their PDF files. A document's file key is its own id,
    ''' and its type is the PDF (1).</summary>
    Friend Const CreateScanDocTables As String = "CREATE TABLE IF NOT EXISTS TScanDoc (id INTEGER PRIMARY KEY AUTOINCREMENT, fkScanPrj INTEGER, nameDocAnote TEXT, dateCreate TEXT, fkDocFile INTEGER AS (id), objtypeDB INTEGER DEFAULT 1); " &
        "CREATE TABLE IF NOT EXISTS TDocFile (fkDocFile INTEGER, objtypeDB INTEGER, objFile BLOB)"

    Friend Shared Function JoinStrings(ByVal first As String, ByVal second As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return first & second
    End Function

    Friend Shared Sub SetFileDialogOptions(ByVal dialog As FileDialog, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        ' 125 restores the current folder on close, 126 checks that names are valid.
        Select Case key2 Xor key1
            Case 125
                dialog.RestoreDirectory = value
            Case 126
                dialog.ValidateNames = value
        End Select
    End Sub

End Class
