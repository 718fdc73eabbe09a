' STAND-IN for the Telerik.Web.UI control library, which no package registry here serves.
' It holds only the types and members that the project's pages and markup use, and does their
' work with plain HTML and postbacks instead of the library's scripts. The real assembly can
' replace it with no change to the pages.
Imports System.Collections.Specialized
Imports System.ComponentModel

Namespace Telerik.Web.UI

    ''' <summary>A text box; TextWithLiterals is the value as typed, separators included.</summary>
    Public Class RadMaskedTextBox
        Inherits TextBox

        Public Property TextWithLiterals As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property
    End Class

    Public Class RadComboBoxItem
        Public Sub New(text As String)
            Me.New(text, String.Empty)
        End Sub

        Public Sub New(text As String, value As String)
            Me.Text = text
            Me.Value = value
        End Sub

        Public Property Text As String
        Public Property Value As String
    End Class

    Public Class RadComboBoxItemsRequestedEventArgs
        Inherits EventArgs
        Public Property Text As String
        Public Property NumberOfItems As Integer
        Public Property Message As String
    End Class

    Public Class RadComboBoxSelectedIndexChangedEventArgs
        Inherits EventArgs
        Public Property Text As String
        Public Property Value As String
    End Class

    ''' <summary>
    ''' A text box with a Find button: Find raises ItemsRequested for the typed text, More asks for
    ''' the next items, and each item shown is a button whose click raises SelectedIndexChanged and
    ''' puts the item's text into the box. The buttons post back with this box as the event target
    ''' and "find", "more" or "pick:" and the item's index as the argument. Typed text posts back as Text.
    ''' </summary>
    <ValidationProperty("Text")>
    Public Class RadComboBox
        Inherits WebControl
        Implements IPostBackDataHandler, IPostBackEventHandler

        Public Event ItemsRequested(o As Object, e As RadComboBoxItemsRequestedEventArgs)
        Public Event SelectedIndexChanged(o As Object, e As RadComboBoxSelectedIndexChangedEventArgs)

        Public ReadOnly Property Items As New List(Of RadComboBoxItem)
        Private _message As String

        Public Property Text As String
            Get
                Return If(CStr(ViewState("Text")), String.Empty)
            End Get
            Set(value As String)
                ViewState("Text") = value
            End Set
        End Property

        Protected Overrides Sub LoadViewState(savedState As Object)
            MyBase.LoadViewState(savedState)
            Dim saved = TryCast(ViewState("Items"), String())
            If saved IsNot Nothing Then
                For i As Integer = 0 To saved.Length - 2 Step 2
                    Items.Add(New RadComboBoxItem(saved(i), saved(i + 1)))
                Next
            End If
        End Sub

        Protected Overrides Function SaveViewState() As Object
            ViewState("Items") = Items.SelectMany(Function(i) {i.Text, i.Value}).ToArray()
            Return MyBase.SaveViewState()
        End Function

        Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Text = postCollection(postDataKey)
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            If eventArgument.StartsWith("pick:") Then
                Dim item = Items(Integer.Parse(eventArgument.Substring(5)))
                Text = item.Text
                RaiseEvent SelectedIndexChanged(Me, New RadComboBoxSelectedIndexChangedEventArgs With {.Text = item.Text, .Value = item.Value})
            Else
                Dim shown = If(eventArgument = "more", Items.ToList(), New List(Of RadComboBoxItem))
                Dim args As New RadComboBoxItemsRequestedEventArgs With {.Text = Text, .NumberOfItems = shown.Count}
                RaiseEvent ItemsRequested(Me, args)
                Items.InsertRange(0, shown)
                _message = args.Message
            End If
        End Sub

        Private Sub RenderButton(writer As HtmlTextWriter, text As String, argument As String)
            writer.Write("<input type=""button"" value=""{0}"" onclick=""{1}""{2} />", HttpUtility.HtmlAttributeEncode(text),
                         HttpUtility.HtmlAttributeEncode(Page.ClientScript.GetPostBackEventReference(Me, argument, True)),
                         If(Enabled, "", " disabled=""disabled"""))
        End Sub

        Protected Overrides Sub Render(writer As HtmlTextWriter)
            writer.Write("<span id=""{0}""><input type=""text"" name=""{1}"" value=""{2}""{3} />", ClientID, UniqueID,
                         HttpUtility.HtmlAttributeEncode(Text), If(Enabled, "", " disabled=""disabled"""))
            RenderButton(writer, "Find", "find")
            For i As Integer = 0 To Items.Count - 1
                RenderButton(writer, Items(i).Text, "pick:" & i)
            Next
            If Items.Count > 0 Then RenderButton(writer, "More", "more")
            If _message IsNot Nothing Then writer.Write(" <span>{0}</span>", _message)
            writer.Write("</span>")
        End Sub
    End Class

    ''' <summary>One row of a RadGrid; its template controls bind to DataItem.</summary>
    Public Class GridDataItem
        Inherits TableRow
        Implements INamingContainer, IDataItemContainer

        Public Property DataItem As Object Implements IDataItemContainer.DataItem
        Public Property DataItemIndex As Integer Implements IDataItemContainer.DataItemIndex
        Public ReadOnly Property DisplayIndex As Integer Implements IDataItemContainer.DisplayIndex
            Get
                Return DataItemIndex
            End Get
        End Property
    End Class

    Public MustInherit Class GridColumn
        Public Property HeaderText As String
    End Class

    Public Class GridBoundColumn
        Inherits GridColumn
        Public Property DataField As String
    End Class

    Public Class GridTemplateColumn
        Inherits GridColumn

        <PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(GetType(GridDataItem))>
        Public Property ItemTemplate As ITemplate
    End Class

    <ParseChildren(True)>
    Public Class GridTableView
        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Columns As New List(Of GridColumn)
    End Class

    ''' <summary>A table of the bound list: one row per item, one cell per declared column.</summary>
    Public Class RadGrid
        Inherits CompositeDataBoundControl

        <PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property MasterTableView As New GridTableView

        Protected Overrides Function CreateChildControls(dataSource As IEnumerable, dataBinding As Boolean) As Integer
            Dim table As New Table With {.ID = "grid"}
            Controls.Add(table)
            Dim header As New TableHeaderRow
            table.Rows.Add(header)
            For Each column In MasterTableView.Columns
                header.Cells.Add(New TableHeaderCell With {.Text = column.HeaderText})
            Next
            Dim count As Integer = 0
            For Each dataItem In dataSource
                Dim row As New GridDataItem With {.DataItem = dataItem, .DataItemIndex = count}
                table.Rows.Add(row)
                For Each column In MasterTableView.Columns
                    Dim cell As New TableCell
                    row.Cells.Add(cell)
                    Dim template = TryCast(column, GridTemplateColumn)
                    If template IsNot Nothing AndAlso template.ItemTemplate IsNot Nothing Then
                        template.ItemTemplate.InstantiateIn(cell)
                    ElseIf dataBinding AndAlso TypeOf column Is GridBoundColumn Then
                        cell.Text = HttpUtility.HtmlEncode(DataBinder.Eval(dataItem, DirectCast(column, GridBoundColumn).DataField, "{0}"))
                    End If
                Next
                If dataBinding Then row.DataBind()
                count += 1
            Next
            Return count
        End Function
    End Class

    ''' <summary>Pop-up window: the pages only declare it, so it renders an empty placeholder.</summary>
    Public Class RadWindow
        Inherits WebControl
    End Class

    Public Class RadWindowManager
        Inherits WebControl
    End Class

    ''' <summary>Holds its children like a panel; the pages post back in full.</summary>
    Public Class RadAjaxPanel
        Inherits Panel
    End Class

End Namespace
