' Stand-in for Telerik.Web.UI, a commercial control suite that no registry serves: only the controls and
' members that the page calls, written from those calls. See README.md.
Namespace Telerik.Web.UI

    ''' <summary>A plain container: renders its children as they are.</summary>
    Public Class RadCodeBlock
        Inherits Control
    End Class

    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    ''' <summary>Takes the attributes that the page sets on it; the AJAX it manages isn't served.</summary>
    Public Class RadAjaxManager
        Inherits WebControl
    End Class

    Public Class RadAjaxPanel
        Inherits Panel
    End Class

    Public Enum ListBoxSelectionMode
        [Single]
        Multiple
    End Enum

    Public Enum RadListBoxSort
        None
        Ascending
        Descending
    End Enum

    Public Class RadListBoxItem
        Public Property Text As String
        Public Property Value As String
        Public Property ToolTip As String
        Public Property ImageUrl As String

        Public Sub New(ByVal Text As String, ByVal Value As String)
            Me.Text = Text
            Me.Value = Value
        End Sub
    End Class

    ''' <summary>Renders its items in a list: text, value, tooltip as title and image.</summary>
    Public Class RadListBox
        Inherits WebControl

        Public Property Skin As String
        Public Property SelectionMode As ListBoxSelectionMode
        Public Property Sort As RadListBoxSort
        Public ReadOnly Property Items As New List(Of RadListBoxItem)

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        ''' <summary>Orders the items by their text as Sort says.</summary>
        Public Sub SortItems()
            If Sort = RadListBoxSort.None Then Return
            Items.Sort(Function(First, Second) String.Compare(First.Text, Second.Text, StringComparison.CurrentCultureIgnoreCase))
            If Sort = RadListBoxSort.Descending Then Items.Reverse()
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.RenderBeginTag(HtmlTextWriterTag.Ul)
            For Each Item As RadListBoxItem In Items
                writer.AddAttribute("data-value", Item.Value)
                If Item.ToolTip <> "" Then writer.AddAttribute(HtmlTextWriterAttribute.Title, Item.ToolTip)
                writer.RenderBeginTag(HtmlTextWriterTag.Li)
                If Item.ImageUrl <> "" Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Src, ResolveUrl(Item.ImageUrl))
                    writer.AddAttribute(HtmlTextWriterAttribute.Alt, "")
                    writer.RenderBeginTag(HtmlTextWriterTag.Img)
                    writer.RenderEndTag()
                End If
                writer.WriteEncodedText(Item.Text)
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
        End Sub
    End Class

End Namespace
