' Stand-in for the vendor's menu hint control (AxInterop.HINTNOTIFYLib), which is not to be had
' here. It follows the menus of the application's open forms: a highlighted item (MenuItem.Select)
' is raised as MenuHighlight, with the text as Windows gives it (the caption without "&", then a
' tab and the shortcut) and whether it opens a submenu, and the closing of a menu
' (MainMenu.Collapse) as MenuExit.
Imports System.Collections.Generic
Imports System.Windows.Forms

Namespace AxHINTNOTIFYLib
    Public Class _DHintNotifyEvents_MenuHighlightEvent
        Public text As String
        Public popup As Boolean

        Public Sub New(ByVal text As String, ByVal popup As Boolean)
            Me.text = text
            Me.popup = popup
        End Sub
    End Class

    Public Class AxHintNotify
        Inherits HostableControl

        Private ReadOnly followed As New HashSet(Of Menu)

        Public Event MenuHighlight(ByVal sender As Object, ByVal e As _DHintNotifyEvents_MenuHighlightEvent)
        Public Event MenuExit(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>The mnemonic key of the last highlighted item, or "".</summary>
        Public ReadOnly Property Mnemonic As String = ""

        Public Sub New()
            AddHandler Application.Idle, AddressOf FollowMenus
        End Sub

        Private Sub FollowMenus(ByVal sender As Object, ByVal e As EventArgs)
            For Each form As Form In Application.OpenForms
                If form.Menu IsNot Nothing AndAlso followed.Add(form.Menu) Then
                    AddHandler form.Menu.Collapse, Sub() RaiseEvent MenuExit(Me, EventArgs.Empty)
                    Follow(form.Menu.MenuItems)
                End If
            Next
        End Sub

        Private Sub Follow(ByVal items As Menu.MenuItemCollection)
            For Each item As MenuItem In items
                AddHandler item.Select, AddressOf Highlight
                Follow(item.MenuItems)
            Next
        End Sub

        Private Sub Highlight(ByVal sender As Object, ByVal e As EventArgs)
            Dim item = DirectCast(sender, MenuItem)
            Dim text = item.Text.Replace("&", "")
            If item.ShowShortcut AndAlso item.Shortcut <> Shortcut.None Then
                text &= vbTab & New KeysConverter().ConvertToString(CType(item.Shortcut, Keys))
            End If
            _Mnemonic = If(item.Mnemonic = ChrW(0), "", item.Mnemonic.ToString())
            RaiseEvent MenuHighlight(Me, New _DHintNotifyEvents_MenuHighlightEvent(text, item.IsParent))
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then RemoveHandler Application.Idle, AddressOf FollowMenus
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
