' Renders a checkbox list whose rendered inputs carry each item's value as an HTML value
' attribute. One child CheckBox is reconfigured and rendered for every item in turn, so each pass
' resets its per-item state first.
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Globalization
Imports System.Security.Permissions


<AspNetHostingPermission(SecurityAction.LinkDemand, Level:=AspNetHostingPermissionLevel.Minimal), AspNetHostingPermission(SecurityAction.InheritanceDemand, Level:=AspNetHostingPermissionLevel.Minimal), ToolboxData("<{0}:WorkingCheckBoxList runat=""server"" />")>
Public Class CheckBoxListWithClientValues
    Inherits CheckBoxList
    Private _controlToRepeat As CheckBox
    Private _cachedIsEnabled As Boolean
    Private _cachedRegisterEnabled As Boolean

    Public Sub New()
        ' Serves as the template for every item; its ID and settings are replaced per item during
        ' rendering.
        _controlToRepeat = New CheckBox()
        _controlToRepeat.EnableViewState = False
        _controlToRepeat.ID = "1"
        Controls.Add(_controlToRepeat)

    End Sub

    Protected Overrides Sub RenderItem(ByVal itemType As ListItemType, ByVal repeatIndex As Integer, ByVal repeatInfo As RepeatInfo, ByVal writer As HtmlTextWriter)
        If repeatIndex = 0 Then
            ' Read once, on the first item, and reused for the rest.
            _cachedIsEnabled = IsEnabled
            _cachedRegisterEnabled = (Page IsNot Nothing AndAlso IsEnabled)
        End If

        Dim li As ListItem = Items(repeatIndex)
        ' Prevents the previous item's attributes leaking into this one.
        _controlToRepeat.Attributes.Clear()

        If li.Attributes.Count > 0 Then
            For Each k As String In li.Attributes.Keys
                _controlToRepeat.Attributes(k) = li.Attributes(k)
            Next
        End If

        ' The index becomes the ID, e.g. 3 gives "3", so each input gets a distinct name.
        _controlToRepeat.ID = repeatIndex.ToString(NumberFormatInfo.InvariantInfo)
        _controlToRepeat.Text = li.Text
        _controlToRepeat.Checked = li.Selected
        _controlToRepeat.EnableViewState = True
        _controlToRepeat.Enabled = _cachedIsEnabled AndAlso li.Enabled
        _controlToRepeat.InputAttributes.Add("value", li.Value)
        'this assumes you will not want to support AutoPostBack on the control.
        _controlToRepeat.RenderControl(writer)
    End Sub
End Class
