' 004 as the pages call it, against the TalveNix database (MariaDB, loaded by scripts/db.sh).
Public Class BusinessObjectTests

    <Fact>
    Public Sub ProspectSavedIsReadBackAndASecondSaveUpdatesIt()
        ' A new Prospect gets its Id from the first Save, and the rest of the test keys every read
        ' and the cleanup on that Id.
        Dim p As New Prospect()
        p.FirstName = "Ada" : p.LastName = "Lovelace" : p.City = "London" : p.GiftAmount = "25"
        p.CreditCard = "Visa" : p.ExpDateMonth = 4 : p.ExpDateYear = 2027 : p.DataComplete = True
        p.LastUpdateDate = Now
        Assert.True(p.Save())
        Dim id As Integer = p.Id
        ' The Finally deletes the saved row even when an assertion fails, so runs don't pile up
        ' test prospects.
        Try
            Assert.True(id > 0)
            Dim back As New Prospect(id)
            Assert.Equal("Lovelace", back.LastName)
            Assert.Equal("25", back.GiftAmount)
            Assert.Equal(2027, back.ExpDateYear)
            Assert.True(back.DataComplete)
            p.City = "Paris"
            ' A second Save on the same object must update the row rather than insert one, which
            ' is why the Id must stay the same.
            Assert.True(p.Save())
            Assert.Equal(id, p.Id)
            Assert.Equal("Paris", New Prospect(id).City)
        Finally
            p.Delete()
        End Try
    End Sub

End Class
