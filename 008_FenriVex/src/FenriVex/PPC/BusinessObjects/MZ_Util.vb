' Keeps a device-side SQL Server Compact database in step with a SOAP inventory service. The
' database path is fixed, the password is read from an XML config file, and the service address is
' fixed. Each query and insert builds its connection string through GetStrConn and hands the SQL
' to SqlCEHelper, which opens and closes a connection per call. DownloadData fetches item types,
' locations and racks, empties the local tables through CleanDatabase and reinserts the parsed
' rows through the Add methods. Prospects entered on the device get negative Ids from GetTempId,
' and CheckForChanges reports whether any such rows exist.
Imports System.Data.SqlServerCe
Imports FenriVex.PPC.DataAccessObjects

Namespace FenriVex.PPC.BusinessObjects
    Public Class MZ_Util
        ''' <summary>
        ''' Shared, so the many New MZ_Util helpers created inside methods all point at the same
        ''' database file.
        ''' </summary>
        Private Shared db As String = "\Program Files\bradara\FenriVex\mz_db.sdf"
        Sub New()
        End Sub
        Public Function GetDBName() As String
            Return db
        End Function
        ''' <summary>
        ''' The password is the DB_PASSWORD setting of MZ_config.xml, beside the database.
        ''' </summary>
        Public Function GetStrConn() As String
            ' The config file is reloaded on every call, so each query or insert parses it again.
            ' A missing file makes Load throw. If the root has no DB_PASSWORD child, the indexer
            ' returns Nothing and reading InnerText throws.
            Dim configdoc As New Xml.XmlDocument
            configdoc.Load("\Program Files\bradara\FenriVex\MZ_config.xml")
            Return "Data Source=" & db & ";password=" & configdoc.DocumentElement("DB_PASSWORD").InnerText
        End Function
        Public Function GetURL() As String
            Dim configdoc As New Xml.XmlDocument
            Dim optionNode As Xml.XmlNode
            Dim optionsList As Xml.XmlNodeList
            ' A fixed service address that replaces the localhost default set by the MI_WS
            ' constructor. CheckConnection and DownloadData both take their address from here.
            Dim url As String = "http://192.168.1.102/MI_WebServices/MI_WS.asmx"
            Return url
        End Function
        ''' <summary>
        ''' Reachability is tested with a real EchoString round trip. Any exception, whether from
        ''' the network, a SOAP fault or converting the reply, yields False. The returned time
        ''' itself is ignored.
        ''' </summary>
        Public Function CheckConnection() As Boolean
            Try
                Dim ws As New Server.MI_WS
                Dim util As New MZ_Util
                ws.Url = util.GetURL
                'Depending on whether you are connected to wifi or aircard
                'if connected - this should work!
                'if running on device not connected this should throw an exception
                Dim mytime As Date = ws.EchoString("test")
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        Public Function CheckInitialized() As Boolean
            Dim util As New MZ_Util
            ' Only checks that the database file is present, not that its tables exist.
            If (SqlCEHelper.DBExists(util.GetDBName)) Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Function CheckForChanges() As Boolean
            Dim util As New MZ_Util
            ' AddProspect stores every new prospect under a negative Id from GetTempId, so any row
            ' below zero was entered on the device. Rows with Id zero or above are not counted.
            Dim strsql As String = "SELECT Id FROM Prospect where Id < 0"
            Dim ds As DataSet = SqlCEHelper.ExecuteDataset(util.GetStrConn, strsql)
            If ds.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Removes the Prospect rows and the Location, Rack and ItemType rows that a download
        ''' inserts again.
        ''' </summary>
        Public Function CleanDatabase() As Boolean
            ' This DELETE has no condition, so Prospect rows with negative Ids, which
            ' CheckForChanges treats as local entries, are removed too. Each statement runs on its
            ' own connection with no transaction, so a failure partway leaves the earlier tables
            ' already emptied.
            Dim strsql As String = "DELETE FROM Prospect"
            SqlCEHelper.ExecuteCommand(GetStrConn, strsql)
            For Each table As String In New String() {"Rack", "Location", "ItemType"}
                SqlCEHelper.ExecuteCommand(GetStrConn, "DELETE FROM " & table)
            Next
            ' Failures surface as exceptions from SqlCEHelper, not as a False result.
            Return True
        End Function
        ''' <summary>
        ''' Both service calls finish before anything local is deleted. If either call throws, the
        ''' tables are left as they were.
        ''' </summary>
        Public Function DownloadData() As Boolean

            Dim ws As New Server.MI_WS
            ws.Url = GetURL()

            Dim itemtypes As String = ws.GetItemTypes
            Dim locations As String = ws.GetLocations
            Dim doc As New Xml.XmlDocument
            Dim optionNode As Xml.XmlNode
            Dim optionsList As Xml.XmlNodeList

            ' The tables are emptied before parsing starts. Malformed XML later on still leaves
            ' them empty.
            CleanDatabase()

            doc.LoadXml(itemtypes)
            ' LoadXml has already rejected malformed text, so the loop below walks an already
            ' parsed tree.
            Dim reader As New Xml.XmlNodeReader(doc.DocumentElement)

            Dim listItemTypesTemp As New ArrayList
            Dim it As ItemType

            ' An item is created at its ItemType start tag, filled by a Description child, and
            ' kept only at the matching end tag. An item written as an empty element, such as
            ' <ItemType Id="7"/>, produces no EndElement node and is dropped.
            While reader.Read()
                Select Case reader.NodeType
                    Case Xml.XmlNodeType.Element
                        Select Case reader.Name
                            Case "ItemType"
                                it = New ItemType
                                it.Id = reader.GetAttribute("Id")
                            Case "Description"
                                it.Description = reader.ReadString()
                        End Select
                    Case Xml.XmlNodeType.EndElement
                        If reader.Name = "ItemType" Then
                            listItemTypesTemp.Add(it)
                        End If
                End Select
            End While
            ' Inserts start only after the whole item-type document has been read. They run in
            ' document order, one call and one connection per item.
            For Each myItemType As ItemType In listItemTypesTemp
                Me.AddItemType(myItemType.Id, myItemType.Description)
            Next

            ' Reuses the same XmlDocument. If the locations text is malformed, LoadXml throws here
            ' after the item types are inserted, leaving ItemType filled and Location and Rack
            ' empty.
            doc.LoadXml(locations)
            reader = New Xml.XmlNodeReader(doc.DocumentElement)

            Dim listLocationsTemp As New ArrayList
            Dim listRacksTemp As New ArrayList
            Dim isLocation As Boolean
            Dim loc As Location
            Dim rack As Rack

            ' Locations and racks come from one document. isLocation lets only the first Name
            ' after each Location start tag become that location's name. A later Name, for example
            ' one inside a Rack, is ignored until the next Location starts. Racks take their
            ' values from LocationId and RackNumber children instead.
            isLocation = False
            While reader.Read()
                Select Case reader.NodeType
                    Case Xml.XmlNodeType.Element
                        Select Case reader.Name
                            Case "Location"
                                loc = New Location
                                loc.Id = reader.GetAttribute("Id")
                                isLocation = True
                            Case "Rack"
                                rack = New Rack
                                rack.Id = reader.GetAttribute("Id")
                            Case "Name"
                                If isLocation = True Then
                                    loc.Name = reader.ReadString()
                                    isLocation = False
                                End If
                            Case "LocationId"
                                rack.LocationId = reader.ReadString()
                            Case "RackNumber"
                                rack.RackNumber = reader.ReadString()
                        End Select
                    Case Xml.XmlNodeType.EndElement
                        ' Both end-tag checks run for every end tag. A location or rack written as
                        ' an empty element never reaches its list, just as with item types.
                        If reader.Name = "Location" Then
                            listLocationsTemp.Add(loc)
                        End If
                        If reader.Name = "Rack" Then
                            listRacksTemp.Add(rack)
                        End If
                End Select
            End While
            ' All locations are inserted before any rack, each row through its own call.
            For Each myLocation As Location In listLocationsTemp
                Me.AddLocation(myLocation.Id, myLocation.Name)
            Next
            For Each myRack As Rack In listRacksTemp
                Me.AddRack(myRack.Id, myRack.LocationId, myRack.RackNumber)
            Next
        End Function
        Public Function GetLocations() As DataSet
            Dim strsql As String = "SELECT Id,Name from Location"
            Dim ds As DataSet = SqlCEHelper.ExecuteDataset(GetStrConn, strsql)
            Return ds
        End Function
        Public Function AddProspect(ByVal firstname As String, ByVal lastname As String, ByVal middleinitial As String, ByVal SerialNumber As String, ByVal Quantity As String) As Boolean
            ' GetTempId reads the current minimum on a separate connection before the insert. For
            ' example, with an existing minimum of -2 the new prospect is stored as -3.
            Dim tempid As Integer = GetTempId()
            Dim ds As DataSet
            Dim strsql As String = "INSERT INTO Prospect " & _
                  "(Id, firstname, lastname, Name, SerialNumber, Quantity)" & _
                  "VALUES(@Id, @firstname, @lastname, @Name, @SerialNumber, @Quantity)"
            ' SqlCEHelper turns parameters whose value is Nothing into empty strings, so a Nothing
            ' name or quantity is stored as "" rather than NULL.
            SqlCEHelper.ExecuteCommand(GetStrConn, strsql, _
                  New SqlCeParameter("@Id", tempid), _
                  New SqlCeParameter("@firstname", firstname), _
                  New SqlCeParameter("@lastname", lastname), _
                  New SqlCeParameter("@Name", middleinitial), _
                  New SqlCeParameter("@SerialNumber", SerialNumber), _
                  New SqlCeParameter("@Quantity", Quantity))
            Return True
        End Function
        ''' <summary>
        ''' Id and Name arrive as text from the service XML. A missing Id attribute comes through
        ''' GetAttribute as Nothing and is stored as an empty string.
        ''' </summary>
        Public Function AddLocation(ByVal Id As String, ByVal Name As String) As Boolean
            Dim ds As DataSet
            Dim strsql As String = "INSERT INTO Location " & _
                  "(Id, Name)" & _
                  "VALUES(@Id, @Name)"
            SqlCEHelper.ExecuteCommand(GetStrConn, strsql, _
                  New SqlCeParameter("@Id", Id), _
                  New SqlCeParameter("@Name", Name))
            Return True
        End Function
        Public Function AddRack(ByVal Id As String, ByVal LocationId As String, ByVal RackNumber As String) As Boolean
            Dim ds As DataSet
            Dim strsql As String = "INSERT INTO Rack " & _
                  "(Id, LocationId, RackNumber)" & _
                  "VALUES(@Id, @LocationId, @RackNumber)"
            SqlCEHelper.ExecuteCommand(GetStrConn, strsql, _
                  New SqlCeParameter("@Id", Id), _
                  New SqlCeParameter("@LocationId", LocationId), _
                  New SqlCeParameter("@RackNumber", RackNumber))
            Return True
        End Function
        Public Function AddItemType(ByVal Id As String, ByVal Description As String) As Boolean
            Dim ds As DataSet
            Dim strsql As String = "INSERT INTO ItemType " & _
                  "(Id, Description)" & _
                  "VALUES(@Id, @Description)"
            SqlCEHelper.ExecuteCommand(GetStrConn, strsql, _
                  New SqlCeParameter("@Id", Id), _
                  New SqlCeParameter("@Description", Description))
            Return True
        End Function

        ''' <summary>
        ''' Next temporary Id is one below the smallest Prospect Id, capped at -1. For example, a
        ''' minimum of 5 gives 4, capped to -1. A minimum of -3 gives -4. An empty Prospect table
        ''' gives -1.
        ''' </summary>
        Public Function GetTempId() As Integer
            Dim util As New MZ_Util
            Dim strsql As String = "SELECT MIN(Id) as TempId from Prospect"
            Dim ds As DataSet = SqlCEHelper.ExecuteDataset(util.GetStrConn, strsql)
            ' MIN over zero rows still returns one row holding NULL, so Rows(0) exists and the
            ' DBNull branch covers the empty table.
            Dim dr As DataRow = ds.Tables(0).Rows(0)
            Dim tempId As Integer
            If dr("TempId") Is DBNull.Value Then
                tempId = -1
            Else
                tempId = dr("TempId") - 1
                If tempId >= 0 Then tempId = -1
            End If
            Return tempId
        End Function
    End Class
    ''' <summary>
    ''' Holder filled while parsing. Every field is a string because each one is taken straight from
    ''' XML text or attributes.
    ''' </summary>
    Public Class Location
        Public Id, Name As String
    End Class
    Public Class Rack
        Public Id, LocationId, RackNumber As String
    End Class
    Public Class ItemType
        Public Id, Description As String
    End Class
End Namespace
