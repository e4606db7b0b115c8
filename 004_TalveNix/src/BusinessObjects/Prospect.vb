' Maps one row of the Prospect table to an object and persists it. The row holds name, postal
' address, contact details, a gift amount and payment card fields. Loading by Id selects the whole
' row and copies every non-null column into the matching field, while GetProspectList lists all
' prospects and reloads each one through that constructor. Save picks an update or an insert from
' mId and passes every field positionally to sp_UpdateProspect or sp_AddProspect; an insert takes
' the procedure's scalar result as the new Id. LastUpdateDate is held as text and only turned into
' a Date when saving.
Imports System.Data
Imports System.Data.SqlClient
Imports TalveNix.DataAccessObjects


Namespace BusinessObjects
Public Class Prospect

    ''' <summary>
    ''' Zero on a new object. Save treats any value above zero as a row that already exists.
    ''' </summary>
    Private mId As Integer
    Public Property Id() As Integer
        Get
            Return mId
        End Get
        Set(ByVal Value As Integer)
            mId = Value
        End Set
    End Property

    Private mFirstName As String
    Public Property FirstName() As String
        Get
            Return mFirstName
        End Get
        Set(ByVal Value As String)
            mFirstName = Value
        End Set
    End Property

    Private mLastName As String
    Public Property LastName() As String
        Get
            Return mLastName
        End Get
        Set(ByVal Value As String)
            mLastName = Value
        End Set
    End Property

    Private mMiddleInitial As String
    Public Property MiddleInitial() As String
        Get
            Return mMiddleInitial
        End Get
        Set(ByVal Value As String)
            mMiddleInitial = Value
        End Set
    End Property

    Private mAddress As String
    Public Property Address() As String
        Get
            Return mAddress
        End Get
        Set(ByVal Value As String)
            mAddress = Value
        End Set
    End Property

    Private mApartment As String
    Public Property Apartment() As String
        Get
            Return mApartment
        End Get
        Set(ByVal Value As String)
            mApartment = Value
        End Set
    End Property

    Private mCity As String
    Public Property City() As String
        Get
            Return mCity
        End Get
        Set(ByVal Value As String)
            mCity = Value
        End Set
    End Property

    Private mState As String
    Public Property State() As String
        Get
            Return mState
        End Get
        Set(ByVal Value As String)
            mState = Value
        End Set
    End Property

    Private mZip As String
    Public Property Zip() As String
        Get
            Return mZip
        End Get
        Set(ByVal Value As String)
            mZip = Value
        End Set
    End Property

    Private mCountry As String
    Public Property Country() As String
        Get
            Return mCountry
        End Get
        Set(ByVal Value As String)
            mCountry = Value
        End Set
    End Property

    Private mDaytimePhone As String
    Public Property DaytimePhone() As String
        Get
            Return mDaytimePhone
        End Get
        Set(ByVal Value As String)
            mDaytimePhone = Value
        End Set
    End Property

    Private mEmailAddress As String
    Public Property EmailAddress() As String
        Get
            Return mEmailAddress
        End Get
        Set(ByVal Value As String)
            mEmailAddress = Value
        End Set
    End Property

    ''' <summary>
    ''' Held as text rather than a number, so any parsing or validation of the amount happens
    ''' outside this class.
    ''' </summary>
    Private mGiftAmount As String
    Public Property GiftAmount() As String
        Get
            Return mGiftAmount
        End Get
        Set(ByVal Value As String)
            mGiftAmount = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed to both stored procedures as a Boolean and read back from the DataComplete column.
    ''' </summary>
    Private mDataComplete As Boolean
    Public Property DataComplete() As Boolean
        Get
            Return mDataComplete
        End Get
        Set(ByVal Value As Boolean)
            mDataComplete = Value
        End Set
    End Property

    Private mAccountNumber As String
    Public Property AccountNumber() As String
        Get
            Return mAccountNumber
        End Get
        Set(ByVal Value As String)
            mAccountNumber = Value
        End Set
    End Property

    Private mCreditCard As String
    Public Property CreditCard() As String
        Get
            Return mCreditCard
        End Get
        Set(ByVal Value As String)
            mCreditCard = Value
        End Set
    End Property

    ''' <summary>
    ''' Integers that default to 0 when the column is null, and they are sent to the procedures as
    ''' they are.
    ''' </summary>
    Private mExpDateMonth As Integer
    Public Property ExpDateMonth() As Integer
        Get
            Return mExpDateMonth
        End Get
        Set(ByVal Value As Integer)
            mExpDateMonth = Value
        End Set
    End Property

    Private mExpDateYear As Integer
    Public Property ExpDateYear() As Integer
        Get
            Return mExpDateYear
        End Get
        Set(ByVal Value As Integer)
            mExpDateYear = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a string and converted with CDate in Insert and Update. The text must be something
    ''' CDate can parse under the current culture, or Save throws InvalidCastException.
    ''' </summary>
    Private mLastUpdateDate As String
    Public Property LastUpdateDate() As String
        Get
            Return mLastUpdateDate
        End Get
        Set(ByVal Value As String)
            mLastUpdateDate = Value
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The Id column itself is never read; mId comes from the argument. When no row matches, mId
    ''' still keeps prospectId and every other field stays at its default. The object then looks
    ''' saved, and Save would call the update procedure.
    ''' </summary>
    Public Sub New(ByVal prospectId As Integer)
        mId = prospectId

        Dim sSql As String = "SELECT * FROM Prospect " & _
                        "WHERE Id=" & mId

        Dim Ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, sSql)
        Dim R As DataRow

        If Ds.Tables(0).Rows.Count = 0 Then
            'nothing to populate
        Else
            R = Ds.Tables(0).Rows(0)
            ' Each column holding DBNull is skipped, leaving its field at the default. The other
            ' columns convert implicitly from Object to the field's type.
            If R("FirstName") IsNot DBNull.Value Then mFirstName = R("FirstName")
            If R("LastName") IsNot DBNull.Value Then mLastName = R("LastName")
            If R("MiddleInitial") IsNot DBNull.Value Then mMiddleInitial = R("MiddleInitial")
            If R("Address") IsNot DBNull.Value Then mAddress = R("Address")
            If R("Apartment") IsNot DBNull.Value Then mApartment = R("Apartment")
            If R("City") IsNot DBNull.Value Then mCity = R("City")
            If R("State") IsNot DBNull.Value Then mState = R("State")
            If R("Zip") IsNot DBNull.Value Then mZip = R("Zip")
            If R("Country") IsNot DBNull.Value Then mCountry = R("Country")
            If R("DaytimePhone") IsNot DBNull.Value Then mDaytimePhone = R("DaytimePhone")
            If R("EmailAddress") IsNot DBNull.Value Then mEmailAddress = R("EmailAddress")
            If R("GiftAmount") IsNot DBNull.Value Then mGiftAmount = R("GiftAmount")
            ' Goes through the DataComplete property, whose setter only stores into mDataComplete,
            ' so the effect matches the field assignments around it.
            If R("DataComplete") IsNot DBNull.Value Then DataComplete = R("DataComplete")
            If R("AccountNumber") IsNot DBNull.Value Then mAccountNumber = R("AccountNumber")
            If R("CreditCard") IsNot DBNull.Value Then mCreditCard = R("CreditCard")
            If R("ExpDateMonth") IsNot DBNull.Value Then mExpDateMonth = R("ExpDateMonth")
            If R("ExpDateYear") IsNot DBNull.Value Then mExpDateYear = R("ExpDateYear")
            ' The value is converted to text here and parsed back into a Date by CDate when
            ' saving, so it makes a round trip through a string.
            If R("LastUpdateDate") IsNot DBNull.Value Then mLastUpdateDate = R("LastUpdateDate")
        End If
    End Sub

    ''' <summary>
    ''' Uses no instance state. It selects every column but reads only Id, then reloads each
    ''' prospect with its own query, so 50 prospects cost 51 queries. The list is ordered by last
    ''' name, then first name, and is empty rather than Nothing when the table has no rows.
    ''' </summary>
    Public Function GetProspectList() As ArrayList
        Dim list As New ArrayList

        Dim sSql As String = "SELECT * FROM Prospect order by LastName, FirstName"

        Dim Ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, sSql)
        Dim R As DataRow

        If Ds.Tables(0).Rows.Count = 0 Then
            Return list
        Else
            Dim p As Prospect
            For Each R In Ds.Tables(0).Rows
                p = New Prospect(R("Id"))
                list.Add(p)
            Next
            Return list
        End If
    End Function

    ''' <summary>
    ''' Performs an Insert or Update based on the value of the 
    ''' primary key property.
    ''' </summary>
    Public Function Save() As Boolean
        ' For example, mId = 12 goes to Update, while mId = 0 goes to Insert. An exception from
        ' either path, including a failed CDate conversion, reaches the caller.
        Try
            If mId > 0 Then Return Update()
            Return Insert()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes the row matching mId and returns True when at least one row was affected. An unsaved
    ''' object with mId = 0 returns False, and the fields are left unchanged.
    ''' </summary>
    Public Function Delete() As Boolean
        Try
            Dim sSql As String = "Delete FROM Prospect WHERE Id=" & mId
            Return 0 < SqlHelper.ExecuteNonQuery(DataConnHelper.getStrConn(), CommandType.Text, sSql)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Nineteen arguments are passed by position, starting with mId, so they must line up with
    ''' sp_UpdateProspect's parameter order. The function returns True whenever the call completes
    ''' without throwing.
    ''' </summary>
    Private Function Update() As Boolean
        Dim i As Integer

        i = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_UpdateProspect", _
                                        mId, _
                                        mFirstName, _
                                        mLastName, _
                                        mMiddleInitial, _
                                        mAddress, _
                                        mApartment, _
                                        mCity, _
                                        mState, _
                                        mZip, _
                                        mCountry, _
                                        mDaytimePhone, _
                                        mEmailAddress, _
                                        mGiftAmount, _
                                        mDataComplete, _
                                        mAccountNumber, _
                                        mCreditCard, _
                                        mExpDateMonth, _
                                        mExpDateYear, _
                                        CDate(mLastUpdateDate))

        Return True
    End Function

    ''' <summary>
    ''' Passes the same fields as Update, minus the Id, in sp_AddProspect's order. A positive scalar
    ''' result becomes mId, so later Saves update that row. A result of 0 or less leaves mId
    ''' unchanged and returns False.
    ''' </summary>
    Private Function Insert() As Boolean
        Dim i As Integer

        i = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_AddProspect", _
                                        mFirstName, _
                                        mLastName, _
                                        mMiddleInitial, _
                                        mAddress, _
                                        mApartment, _
                                        mCity, _
                                        mState, _
                                        mZip, _
                                        mCountry, _
                                        mDaytimePhone, _
                                        mEmailAddress, _
                                        mGiftAmount, _
                                        mDataComplete, _
                                        mAccountNumber, _
                                        mCreditCard, _
                                        mExpDateMonth, _
                                        mExpDateYear, _
                                        CDate(mLastUpdateDate))

        If i > 0 Then
            mId = i
            Return True
        Else
            Return False
        End If
    End Function

End Class
End Namespace
