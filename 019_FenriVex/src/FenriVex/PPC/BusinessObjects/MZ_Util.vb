' Keeps prospect records in a local SQL Server CE database until they can be sent to a web
' service, and reads the database password and service URL from an XML config file beside the
' database. New prospects get negative temporary Ids from GetTempId, so a query for Id < 0 finds
' the rows not yet sent; CheckForChanges counts them and AddProspectsToServer packs them into XML
' for the service. Each data call builds its connection string through GetStrConn, which reloads
' the config file every time, and passes SQL text to SqlCEHelper. After the service reports
' success, every Prospect row is deleted, including rows whose Id is not negative.
Imports System.Data.SqlServerCe

Imports FenriVex.PPC

Imports System.Security

Imports System.Xml





Namespace FenriVex.PPC.BusinessObjects


    Public Class MZ_Util
        ''' <summary>
        ''' Device path of the database file, shared by all instances; GetDBName returns it and
        ''' GetStrConn uses it as the Data Source.
        ''' </summary>
        Shared db As String = "\Program Files\bradara\FenriVex\mz_db.sdf"

        Public Sub New()

        End Sub

        Public Function GetDBName() As String
            Return db
        End Function

        ' The password is the DB_PASSWORD setting of MZ_config.xml, beside the database.
        Public Function GetStrConn() As String
            Dim doc As New XmlDocument()
            doc.Load("\Program Files\bradara\FenriVex\MZ_config.xml")
            ' DocumentElement("DB_PASSWORD") takes the first child element of the root with that
            ' name; if there is none, the indexer gives Nothing and reading InnerText throws.
            Return "Data Source=" & db & ";password=" & doc.DocumentElement("DB_PASSWORD").InnerText


        End Function



        ''' <summary>
        ''' Scans only the root's direct children and keeps overwriting url, so the last element
        ''' named URL wins; with no such element the result is Nothing.
        ''' </summary>
        Public Function GetURL() As String
            Dim doc As New XmlDocument()

            Dim strfile As String = "\Program Files\bradara\FenriVex\MZ_config.xml"

            doc.Load(strfile)

            Dim node As XmlNode

            Dim url As String

            For Each node In doc.DocumentElement.ChildNodes

                If node.Name = "URL" Then
                    url = node.InnerText
                End If


            Next


            Return url
        End Function

        ''' <summary>
        ''' Any exception from building the proxy, reading the config or the EchoString round trip
        ''' gives False; the returned time is ignored, and only the absence of an error counts.
        ''' </summary>
        Public Function CheckConnection() As Boolean

            Try
                Dim ws As New Server.MZ_WS
                Dim util As New MZ_Util
                ws.Url = util.GetURL()
                Dim t As Date
                t = ws.EchoString("test")

                Return True
            Catch ex As Exception

                Return False

            End Try

        End Function



        ''' <summary>
        ''' Checks only that the database file exists at the configured path, not its tables or
        ''' password.
        ''' </summary>
        Public Function CheckInitialized() As Boolean

            Dim util As New MZ_Util

            If DataAccessObjects.SqlCEHelper.DBExists(util.GetDBName) Then
                Return True
            Else
                Return False
            End If

        End Function



        Public Function CheckForChanges() As Integer
            Dim util As New MZ_Util

            Dim ds As Data.DataSet

            Dim strSQL As String

            ' Negative Ids mark rows added on the device and not yet sent, so the row count is the
            ' number of pending prospects.
            strSQL = "SELECT Id FROM Prospect where Id < 0"

            ds = DataAccessObjects.SqlCEHelper.ExecuteDataset(util.GetStrConn(), strSQL)

            Return ds.Tables(0).Rows.Count()

        End Function


        Public Function CleanDatabase() As Boolean

            Dim strSQL As String

            ' Removes every prospect, sent or not; AddProspectsToServer calls this only after the
            ' service returns True.
            strSQL = "DELETE FROM Prospect"
            DataAccessObjects.SqlCEHelper.ExecuteCommand(Me.GetStrConn(), strSQL)
        End Function


        Public Function GetProspects() As DataSet

            Dim ds As Data.DataSet

            Dim strSQL As String

            strSQL = "SELECT Id,Firstname, Lastname from Prospect"

            ds = DataAccessObjects.SqlCEHelper.ExecuteDataset(Me.GetStrConn(), strSQL)

            Return ds

        End Function


        ''' <summary>
        ''' Inserts one prospect under the next free negative Id. Text values pass through SqlText,
        ''' so O'Neil is written as O''Neil; the date is concatenated with its default string
        ''' conversion, so its format follows the current culture. SQL errors propagate as
        ''' exceptions from ExecuteCommand.
        ''' </summary>
        Public Function AddProspect(ByVal firstname As String, ByVal lastname As String, ByVal middleinitial As String, ByVal address As String, ByVal apartment As String, ByVal city As String, ByVal state As String, ByVal zip As String, ByVal country As String, ByVal daytimephone As String, ByVal emailaddress As String, ByVal giftamount As String, ByVal creditcard As String, ByVal expdatemonth As String, ByVal expdateyear As String, ByVal accountnumber As String, ByVal datacomplete As String, ByVal lastupdatedate As Date) As Boolean

            Dim ds As Data.DataSet

            Dim strSQL As String

            Dim tempid As Integer
            ' Read before the insert, so two calls on an empty table produce Ids -1 and then -2.
            tempid = Me.GetTempId()

            strSQL = "INSERT INTO Prospect " & _
                "(Id, FirstName, LastName, MiddleInitial, Address, Apartment, City, State, Zip, Country, DaytimePhone, EmailAddress, GiftAmount, CreditCard, ExpDateMonth, ExpDateYear, AccountNumber, DataComplete, LastUpdateDate)" & _
            "VALUES(" & tempid & ", '" & SqlText(firstname) & "', '" & SqlText(lastname) & "', '" & SqlText(middleinitial) & "', '" & SqlText(address) & "', '" & SqlText(apartment) & "', '" & SqlText(city) & "', '" & SqlText(state) & "', '" & SqlText(zip) & "', '" & SqlText(country) & "', '" & SqlText(daytimephone) & "', '" & SqlText(emailaddress) & "', '" & SqlText(giftamount) & "', '" & SqlText(creditcard) & "', '" & SqlText(expdatemonth) & "', '" & SqlText(expdateyear) & "', '" & SqlText(accountnumber) & "', '" & SqlText(datacomplete) & "', '" & lastupdatedate & "')"

            DataAccessObjects.SqlCEHelper.ExecuteCommand(Me.GetStrConn(), strSQL)

            Return True

        End Function



        Public Function AddProspectsToServer() As Boolean

            Dim ds As Data.DataSet

            Dim dr As Data.DataRow

            Dim strSQL As String
            strSQL = "SELECT * from Prospect Where Id < 0"



            Dim util As New MZ_Util

            ds = DataAccessObjects.SqlCEHelper.ExecuteDataset(util.GetStrConn(), strSQL)



            ' create XML strucure

            Dim xmlNode As XmlNode

            Dim xmlNodeNew As XmlNode

            Dim xmlNodeRoot As XmlNode

            Dim xmlAttribute As XmlAttribute

            Dim doc As New XmlDocument()

            Dim fileName As String
            fileName = "\Program Files\bradara\FenriVex\Prospects.xml"

            ' Prospects.xml is loaded as the base document; one Prospect child per pending row is
            ' appended to its root, and the changed document is never saved back to the file.
            doc.Load(fileName)
            xmlNodeRoot = doc.DocumentElement



            For Each dr In ds.Tables(0).Rows
                xmlNode = doc.CreateElement("Prospect")

                xmlAttribute = doc.CreateAttribute("Id")
                ' The Id attribute carries the negative temporary Id from the device.
                xmlAttribute.Value = dr("Id")
                xmlNode.Attributes.Append(xmlAttribute)

                xmlNode = xmlNodeRoot.AppendChild((xmlNode))

                ' Each column becomes a child element holding its value as text; xmlNodeNew is
                ' only scratch space that AddElement overwrites on every call.
                Me.AddElement(doc, xmlNode, xmlNodeNew, "AccountNumber", dr("AccountNumber"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "Address", dr("Address"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "Apartment", dr("Apartment"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "City", dr("City"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "Country", dr("Country"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "CreditCard", dr("CreditCard"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "DataComplete", dr("DataComplete"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "DaytimePhone", dr("DaytimePhone"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "EmailAddress", dr("EmailAddress"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "ExpDateMonth", dr("ExpDateMonth"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "ExpDateYear", dr("ExpDateYear"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "FirstName", dr("FirstName"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "GiftAmount", dr("GiftAmount"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "LastName", dr("LastName"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "LastUpdateDate", dr("LastUpdateDate"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "MiddleInitial", dr("MiddleInitial"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "State", dr("State"))

                Me.AddElement(doc, xmlNode, xmlNodeNew, "Zip", dr("Zip"))



            Next

            Dim xmlStr As String

            ' InnerXml serialises the whole document, including whatever the loaded file already
            ' held, as the single string the service takes.
            xmlStr = doc.InnerXml

            Dim ws As New Server.MZ_WS
            ws.Url = util.GetURL()
            Dim ret As Boolean

            ' Synchronous call; a network or SOAP failure throws out of this method instead of
            ' returning False, and the local rows stay in place.
            ret = ws.AddProspects(xmlStr)

            If ret Then


                ' The local table is cleared only after the server confirms receipt.
                util.CleanDatabase()
                Return True
            Else

                Return False


            End If


        End Function



        ''' <summary>
        ''' Returns one below the smallest Id present, capped at -1. Example: Ids 5, -2 and -4 give
        ''' MIN -4 and a result of -5; Ids 3 and 7 give 2, which becomes -1; an empty table gives
        ''' NULL and -1.
        ''' </summary>
        Public Function GetTempId() As Integer
            Dim ds As Data.DataSet
            Dim dr As Data.DataRow
            Dim id As Integer
            Dim strSQL As String

            Dim util As New MZ_Util
            strSQL = "SELECT MIN(Id) as TempId from Prospect"
            ds = DataAccessObjects.SqlCEHelper.ExecuteDataset(util.GetStrConn(), strSQL)
            dr = ds.Tables(0).Rows(0)
            If dr("TempId") Is DBNull.Value Then
                id = -1
            Else
                id = dr("TempId") - 1

                If id >= 0 Then id = -1

            End If

            Return id

        End Function

        ''' <summary>
        ''' Creates an element named strName, appends it to the parent and gives it one text node
        ''' holding strValue; the ByRef objNewNode is left pointing at the new element.
        ''' </summary>
        Private Function AddElement(ByRef objXMLDoc As XmlDocument, ByRef objParentNode As XmlNode, ByRef objNewNode As XmlNode, ByVal strName As String, ByVal strValue As String)

            objNewNode = objXMLDoc.CreateElement(strName)

            objNewNode = objParentNode.AppendChild(objNewNode)

            objNewNode.AppendChild(objXMLDoc.CreateTextNode(strValue))

        End Function

        Private Function SqlText(ByVal value As String) As String
            ' Doubling each single quote keeps the value inside the quoted SQL literal it is
            ' placed in.
            Return Replace(value, "'", "''")
        End Function


    End Class

End Namespace
