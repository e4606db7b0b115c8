' Stand-in for SelectionList and MobileListItem of System.Web.UI.MobileControls (System.Web.Mobile.dll,
' empty in Mono): a drop-down list whose items come from <Item Value=".." Text=".." /> in markup or
' from code, are kept across postbacks in view state, and whose posted choice sets SelectedIndex.
Imports System.Collections
Imports System.Collections.Specialized
Imports System.Web.UI

Namespace System.Web.UI.MobileControls

    Public Class MobileListItem
        Inherits Control

        Private mValue, mText As String

        Public Property Value() As String
            Get
                Return mValue
            End Get
            Set(ByVal Value As String)
                mValue = Value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal Value As String)
                mText = Value
            End Set
        End Property
    End Class

    Public Class MobileListItemCollection
        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal index As Integer) As MobileListItem
            Get
                Return CType(List(index), MobileListItem)
            End Get
        End Property

        Public Sub Add(ByVal item As MobileListItem)
            List.Add(item)
        End Sub
    End Class

    ' Lets markup give a list's items as <Item> tags.
    Public Class SelectionListBuilder
        Inherits ControlBuilder

        Public Overrides Function GetChildControlType(ByVal tagName As String, ByVal attribs As IDictionary) As Type
            If String.Compare(tagName, "Item", True) = 0 Then Return GetType(MobileListItem)
            Return Nothing
        End Function

        Public Overrides Function AllowWhitespaceLiterals() As Boolean
            Return False
        End Function
    End Class

    <ControlBuilder(GetType(SelectionListBuilder)), ParseChildren(False)> _
    Public Class SelectionList
        Inherits Global.System.Web.UI.WebControls.WebControl
        Implements IPostBackDataHandler

        Private ReadOnly mItems As New MobileListItemCollection()

        Public ReadOnly Property Items() As MobileListItemCollection
            Get
                Return mItems
            End Get
        End Property

        Public Property SelectedIndex() As Integer
            Get
                Return If(ViewState("SelectedIndex") Is Nothing, -1, CInt(ViewState("SelectedIndex")))
            End Get
            Set(ByVal Value As Integer)
                ViewState("SelectedIndex") = Value
            End Set
        End Property

        Public ReadOnly Property Selection() As MobileListItem
            Get
                If SelectedIndex < 0 OrElse SelectedIndex >= mItems.Count Then Return Nothing
                Return mItems(SelectedIndex)
            End Get
        End Property

        Protected Overrides Sub AddParsedSubObject(ByVal obj As Object)
            If TypeOf obj Is MobileListItem Then mItems.Add(obj)
        End Sub

        Protected Overrides ReadOnly Property TagKey() As HtmlTextWriterTag
            Get
                ' This stub always renders a drop-down select. The real SelectionList picks list
                ' boxes, radio buttons or check boxes from SelectType.
                Return HtmlTextWriterTag.Select
            End Get
        End Property

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            MyBase.AddAttributesToRender(writer)
        End Sub

        ' Each option's value is its index in Items.
        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            For i As Integer = 0 To mItems.Count - 1
                writer.AddAttribute(HtmlTextWriterAttribute.Value, i.ToString())
                If i = SelectedIndex Then writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected")
                writer.RenderBeginTag(HtmlTextWriterTag.Option)
                writer.WriteEncodedText(mItems(i).Text & "")
                writer.RenderEndTag()
            Next
        End Sub

        Protected Overrides Function SaveViewState() As Object
            Dim saved As New ArrayList()
            For Each item As MobileListItem In mItems
                saved.Add(New Pair(item.Value, item.Text))
            Next
            Return New Pair(MyBase.SaveViewState(), saved)
        End Function

        Protected Overrides Sub LoadViewState(ByVal savedState As Object)
            Dim state As Pair = CType(savedState, Pair)
            MyBase.LoadViewState(state.First)
            mItems.Clear()
            For Each p As Pair In CType(state.Second, ArrayList)
                Dim item As New MobileListItem()
                item.Value = p.First
                item.Text = p.Second
                mItems.Add(item)
            Next
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            SelectedIndex = CInt(postCollection(postDataKey))
            ' This stub always returns False and never raises an event. The real control reports a
            ' changed choice and raises SelectedIndexChanged.
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

    End Class

End Namespace
