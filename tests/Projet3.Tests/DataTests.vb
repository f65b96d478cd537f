Imports Projet3
Imports Xunit

''' <summary>
''' The data layer the jobs rest on, on a database created by the program's own code.
''' </summary>
Public Class DataTests
    Implements IDisposable

    Private ReadOnly db As New ProgramDatabase()

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    <Fact>
    Public Sub DataGenTurnsFailuresIntoMinusOneOrNothing()
        Dim data As New DataGen(db.ConnectionString)
        Assert.Equal(1, data.update("insert into TScanDoc (fkScanPrj, nameDocAnote) values (1, 'a')"))
        ' A plain insert brings no id back (0); one ending with a select does.
        Assert.Equal(0, data.insert("insert into TScanDoc (fkScanPrj) values (1)"))
        Assert.Equal(3, data.insert("insert into TScanDoc (fkScanPrj) values (1); select last_insert_rowid()"))
        Assert.Equal(3, data.getInt("select count(*) from TScanDoc"))

        ' SQL NULL, text and a bad query all read as -1 or Nothing.
        Assert.Equal(-1, data.getInt("select dateCreate from TScanDoc where id = 1"))
        Assert.Equal(-1, data.getInt("select nameDocAnote from TScanDoc where id = 1"))
        Assert.Equal(-1, data.getInt("select count(*) from Nowhere"))
        Assert.Null(data.getObj("select dateCreate from TScanDoc where id = 1"))
        Assert.Null(data.getObj("fkDocFile=1"))
        Assert.Equal(-1, data.insert("insert into Nowhere values (1)"))
        Assert.Equal(-1, data.update("update Nowhere set a = 1"))
        data.dispose()
    End Sub

    <Fact>
    Public Sub DatasetChangesAreSavedWithTheirNewIds()
        Dim data As New DataGen(db.ConnectionString)
        data.update("insert into TScanDoc (fkScanPrj, nameDocAnote) values (1, 'a')")
        Dim docs As DataTable = data.getTable("Docs", "select id, fkScanPrj, nameDocAnote from TScanDoc")
        Assert.Equal(1, docs.Rows.Count)

        ' An added row is written and takes the id the database gave it.
        Dim row As DataRow = docs.NewRow()
        row("fkScanPrj") = 1
        row("nameDocAnote") = "b"
        docs.Rows.Add(row)
        Assert.Equal(1, data.UpdateChange("Docs"))
        Assert.Equal(2, CInt(row("id")))
        Assert.Equal(DataRowState.Unchanged, row.RowState)

        ' An edit is written; one rejected is not.
        row("nameDocAnote") = "c"
        Assert.Equal(1, data.UpdateChange("Docs"))
        row("nameDocAnote") = "d"
        Assert.Equal(1, data.RejectChange("Docs"))
        Assert.Equal("c", CStr(row("nameDocAnote")))
        Assert.Equal("c", CStr(data.getObj("select nameDocAnote from TScanDoc where id = 2")))

        ' Loading again fills the same table without doubling its rows.
        Assert.Same(docs, data.getTable("Docs", "select id, fkScanPrj, nameDocAnote from TScanDoc"))
        Assert.Equal(2, docs.Rows.Count)
        data.dispose()
    End Sub

    <Fact>
    Public Sub DocumentRecordsAreRemovedOnlyAsAskedAndNotKeptWithoutTheirFile()
        Dim docs As New DataScanDoc(db.ConnectionString)
        Dim data As New DataGen(db.ConnectionString)
        docs.insertScanDoc(3, "Facture", Nothing)
        docs.insertScanDoc(3, "vide", Nothing)
        ' The id list goes into the SQL, so anything but digits, commas and spaces is refused;
        ' with neither ids nor a project nothing is removed.
        Assert.False(docs.removeDocFile(3, "1) or (1=1"))
        Assert.False(docs.removeDocFile(-1, Nothing))
        Assert.Equal(2, data.getInt("select count(*) from TScanDoc"))

        ' A record whose file cannot be stored is not kept.
        data.update("drop table TDocFile")
        Assert.Equal(-1, docs.insertScanDoc(3, "Facture", New Byte() {1}))
        Assert.Equal(2, data.getInt("select count(*) from TScanDoc"))
        docs.dispose()
        data.dispose()
    End Sub

    <Fact>
    Public Sub TransactionCommandsTellTheirResultAndANewConnectionIsFollowed()
        Dim data As New DataGen(db.ConnectionString)
        Assert.Equal(1, data.transactionBegin())
        Assert.Equal(1, data.transactionCmd("insert into TScanDoc (fkScanPrj) values (1)"))
        Assert.Equal(-1, data.transactionCmd("insert into Nowhere values (1)"))
        Assert.Equal(1, data.transactionEnd())
        Assert.Equal(1, data.getInt("select count(*) from TScanDoc"))

        ' Pointed at another database, the same instance reads that one.
        Dim other As New ProgramDatabase()
        data.setConnection(other.ConnectionString)
        Assert.Equal(0, data.getInt("select count(*) from TScanDoc"))
        data.dispose()
        other.Dispose()
    End Sub

    <Fact>
    Public Sub PageImageIsStoredReplacedAndReadBack()
        Dim data As New DataGen(db.ConnectionString)
        Assert.Equal(0, data.insertWithFile("insert into T_SCANPAGEIMG (ID_T_SCANPAGE, SCANIMG) values (5, @FileContent)", New Byte() {1, 2, 3}))
        Dim images As New DataScanPageImg(db.ConnectionString)
        Dim image As Byte() = Nothing
        Assert.True(images.getScanPageImg(5, image))
        Assert.Equal(New Byte() {1, 2, 3}, image)

        Assert.Equal(1, data.updateWithFile("update T_SCANPAGEIMG set SCANIMG = @FileContent where ID_T_SCANPAGE = 5", New Byte() {6}))
        images.getScanPageImg(5, image)
        Assert.Equal(New Byte() {6}, image)

        ' A page with no image still answers True; the bytes say it.
        Assert.True(images.getScanPageImg(6, image))
        Assert.Null(image)
        images.dispose()
        data.dispose()
    End Sub

    <Fact>
    Public Sub ThumbnailsOfAProjectComeInPageOrder()
        Dim data As New DataGen(db.ConnectionString)
        data.update("insert into T_SCANPAGETHUMBNAIL (ID_T_SCANPROJET, ID_T_SCANPAGE, NUM_PAGE) values (1, 10, 2), (1, 11, 1), (2, 12, 1)")
        Dim thumbnails As New DataScanPageThumbnail(db.ConnectionString)
        Assert.True(thumbnails.getScanPageThumbnail(1))
        Assert.Equal(2, thumbnails.dt.Rows.Count)
        Assert.Equal(11L, CLng(thumbnails.dt.Rows(0)("ID_T_SCANPAGE")))
        Assert.Equal(10L, CLng(thumbnails.dt.Rows(1)("ID_T_SCANPAGE")))

        ' A project with no thumbnail answers False, and the rows of the last one are gone.
        Assert.False(thumbnails.getScanPageThumbnail(3))
        Assert.Equal(0, thumbnails.dt.Rows.Count)
        thumbnails.dispose()
        data.dispose()
    End Sub

End Class
