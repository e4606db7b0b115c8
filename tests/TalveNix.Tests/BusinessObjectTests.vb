' 004 as the pages call it, against the TalveNix database (MariaDB, loaded by scripts/db.sh).
Public Class BusinessObjectTests

    <Fact>
    Public Sub GalleryListAndAGalleryWithItsPaintingsInNumberOrder()
        Dim list As ArrayList = New Gallery().GetGalleryList()
        Assert.True(list.Count >= 2)
        Dim g As Gallery = New Gallery(CType(list(0), Gallery).Id)
        Assert.Equal("Dutch Masters", g.Name)
        Assert.Equal("gallery1.jpg", g.MainImage)
        Assert.Equal(2, g.Paintings.Count)
        Assert.Equal("101", CType(g.Paintings(0), Painting).Number)
        Assert.Equal("The Night Watch", CType(g.Paintings(1), Painting).Title)
    End Sub

    <Fact>
    Public Sub PaintingById()
        Dim p As New Painting(3)
        Assert.Equal(2, p.GalleryId)
        Assert.Equal("Water Lilies", p.Title)
        Assert.Equal("Claude Monet", p.Painter)
        Assert.Equal("1906", p.Dates)
    End Sub

    <Fact>
    Public Sub ProspectSavedIsReadBackAndASecondSaveUpdatesIt()
        Dim p As New Prospect()
        p.FirstName = "Ada" : p.LastName = "Lovelace" : p.City = "London" : p.GiftAmount = "25"
        p.CreditCard = "Visa" : p.ExpDateMonth = 4 : p.ExpDateYear = 2027 : p.DataComplete = True
        p.LastUpdateDate = Now
        Assert.True(p.Save())
        Dim id As Integer = p.Id
        Try
            Assert.True(id > 0)
            Dim back As New Prospect(id)
            Assert.Equal("Lovelace", back.LastName)
            Assert.Equal("25", back.GiftAmount)
            Assert.Equal(2027, back.ExpDateYear)
            Assert.True(back.DataComplete)
            p.City = "Paris"
            Assert.True(p.Save())
            Assert.Equal(id, p.Id)
            Assert.Equal("Paris", New Prospect(id).City)
        Finally
            p.Delete()
        End Try
    End Sub

    <Fact>
    Public Sub LoginGivesTheUserIdOnlyForTheRightPassword()
        Dim u As New MMUser()
        Dim id As Integer = u.Login("admin", "admin")
        Assert.True(id > 0)
        Assert.Equal("Admin", New MMUser(id).RoleName)
        Assert.Equal(0, u.Login("admin", "wrong"))
    End Sub

End Class
