' Stand-in for the ASP.NET mobile controls, which Mono's System.Web.Mobile.dll lacks: only the members
' that Google4 and its markup use, rendered as plain HTML on Web Forms.
Imports System.Web.UI

Namespace System.Web.UI.MobileControls

    ' Renders only its active form (the first form until one is set); the choice survives postbacks.
    Public Class MobilePage
        Inherits Page

        Public Property ActiveForm As Form
            Get
                For Each c As Control In Controls
                    If TypeOf c Is Form AndAlso (ViewState("ActiveForm") Is Nothing OrElse c.ID = CStr(ViewState("ActiveForm"))) Then Return CType(c, Form)
                Next
                Return Nothing
            End Get
            Set(ByVal value As Form)
                ' Setting only stores the form's ID, while the public MobilePage also raises
                ' Deactivate on the old form and Activate on the new one.
                ViewState("ActiveForm") = value.ID
            End Set
        End Property

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<html><head><meta charset=""{0}""></head><body>", Response.ContentEncoding.WebName)
            ActiveForm.RenderControl(writer)
            writer.Write("</body></html>")
        End Sub
    End Class

    ' An HTML form that posts back to the page with its view state.
    Public Class Form
        Inherits HtmlControls.HtmlForm
    End Class

    <Serializable()> Public Class MobileListItem
        Public Property Text As String
        Public Property Value As String
    End Class

    Public Class ListCommandEventArgs
        Inherits EventArgs

        Public Sub New(ByVal item As MobileListItem)
            ListItem = item
        End Sub

        Public ReadOnly Property ListItem As MobileListItem
    End Class

    Public Class TextBox
        Inherits Control
        Implements IPostBackDataHandler

        Public Property Text As String
            Get
                Return If(CStr(ViewState("Text")), "")
            End Get
            Set(ByVal value As String)
                ViewState("Text") = value
            End Set
        End Property

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<input type=""text"" name=""{0}"" value=""{1}"" /><br />", UniqueID, HttpUtility.HtmlAttributeEncode(Text))
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Text = postCollection(postDataKey)
            ' Returning False and the empty handler below mean no TextChanged event, which the
            ' public TextBox raises when the posted text differs.
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub
    End Class

    ' A drop-down list of the <Item Text Value> children of its markup; the posted choice is kept.
    <ControlBuilder(GetType(SelectionListBuilder))> Public Class SelectionList
        Inherits Control
        Implements IPostBackDataHandler

        Public ReadOnly Property Items As New Generic.List(Of MobileListItem)

        Protected Overrides Sub AddParsedSubObject(ByVal obj As Object)
            Items.Add(obj)
        End Sub

        Public ReadOnly Property Selection As MobileListItem
            Get
                Return Items(If(CType(ViewState("Selected"), Integer?), 0))
            End Get
        End Property

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<select name=""{0}"">", UniqueID)
            For Each item As MobileListItem In Items
                writer.Write("<option value=""{0}""{1}>{2}</option>", HttpUtility.HtmlAttributeEncode(item.Value), If(item Is Selection, " selected", ""), HttpUtility.HtmlEncode(item.Text))
            Next
            writer.Write("</select><br />")
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            ' No SelectedIndexChanged event is raised here, unlike the public SelectionList.
            ViewState("Selected") = Items.FindIndex(Function(item) item.Value = postCollection(postDataKey))
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub
    End Class

    Public Class SelectionListBuilder
        Inherits ControlBuilder

        Public Overrides Function GetChildControlType(ByVal tagName As String, ByVal attribs As IDictionary) As Type
            Return If(String.Equals(tagName, "Item", StringComparison.OrdinalIgnoreCase), GetType(MobileListItem), Nothing)
        End Function

        Public Overrides Function AllowWhitespaceLiterals() As Boolean
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Only Click is raised; the public Command also carries CommandName and CommandArgument and
    ''' raises ItemCommand.
    ''' </summary>
    Public Class Command
        Inherits Control
        Implements IPostBackEventHandler

        Public Property Text As String
        Public Event Click As EventHandler

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<input type=""submit"" name=""{0}"" value=""{1}"" /><br />", UniqueID, HttpUtility.HtmlAttributeEncode(Text))
        End Sub

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    ' Items bound from DataTextField and DataValueField survive postbacks; a picked item raises ItemCommand.
    Public Class List
        Inherits Control
        Implements IPostBackDataHandler

        Private mPicked As MobileListItem
        Public Property DataSource As Object
        Public Property DataTextField As String
        Public Property DataValueField As String
        Public Event ItemCommand(ByVal sender As Object, ByVal e As ListCommandEventArgs)

        Public ReadOnly Property Items As Generic.List(Of MobileListItem)
            Get
                If ViewState("Items") Is Nothing Then ViewState("Items") = New Generic.List(Of MobileListItem)
                Return CType(ViewState("Items"), Generic.List(Of MobileListItem))
            End Get
        End Property

        Protected Overrides Sub OnDataBinding(ByVal e As EventArgs)
            MyBase.OnDataBinding(e)
            Items.Clear()
            For Each row As Object In CType(DataSource, IEnumerable)
                Items.Add(New MobileListItem With {.Text = DataBinder.GetPropertyValue(row, DataTextField, Nothing), .Value = DataBinder.GetPropertyValue(row, DataValueField, Nothing)})
            Next
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            For i As Integer = 0 To Items.Count - 1
                writer.Write("<button type=""submit"" name=""{0}"" value=""{1}"">{2}</button><br />", UniqueID, i, HttpUtility.HtmlEncode(Items(i).Text))
            Next
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            mPicked = Items(Integer.Parse(postCollection(postDataKey)))
            Return True
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
            RaiseEvent ItemCommand(Me, New ListCommandEventArgs(mPicked))
        End Sub
    End Class

    ' Writes its text as the HTML it holds.
    Public Class TextView
        Inherits Control

        Public Property Text As String

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write(Text)
        End Sub
    End Class

End Namespace
