Namespace TimeSnapper
Module PluginMenuHelper
    'Temp callback for when new plugin event args object is required (for instance, need to instantiate the event args object just before the event fires)
    Public Delegate Function EventArgsFactoryDelegate() As System.EventArgs

    'Convenience call to simply add menu items based on the current settings captured...
    Public Sub AddPluginMenuItems(ByVal mnu As System.Windows.Forms.Menu, ByVal menuType As TimeSnapperPluginAPI.TimeSnapperMenu, ByVal eventArgsFactoryDelegate As EventArgsFactoryDelegate, ByVal location As Integer)
        Dim menuHandlers = Common.MySettings.GetMenuHandlers(menuType)
        AddPluginMenuItems(mnu, menuHandlers, eventArgsFactoryDelegate, location)
    End Sub

    'Convenience call to simply add menu items based on the current settings captured...
    Public Sub AddPluginMenuItems(ByVal mnu As System.Windows.Forms.ToolStripDropDownMenu, ByVal menuType As TimeSnapperPluginAPI.TimeSnapperMenu, ByVal eventArgsFactoryDelegate As EventArgsFactoryDelegate, ByVal location As Integer)
        Dim menuHandlers = Common.MySettings.GetMenuHandlers(menuType)
        AddPluginMenuItems(mnu, menuHandlers, eventArgsFactoryDelegate, location)
    End Sub

    'Just like AddPluginMenuItems but inserts any menu items which haven't been created yet...
    Public Sub AddUpdatedPluginMenuItems(ByVal mnu As System.Windows.Forms.Menu, ByVal menuType As TimeSnapperPluginAPI.TimeSnapperMenu, ByVal eventArgsFactoryDelegate As EventArgsFactoryDelegate, ByVal location As Integer)
        Dim menuHandlers = Common.MySettings.GetUpdatedMenuHandlers(menuType)
        AddPluginMenuItems(mnu, menuHandlers, eventArgsFactoryDelegate, location)
    End Sub

    'Just like AddPluginMenuItems but inserts any menu items which haven't been created yet...
    Public Sub AddUpdatedPluginMenuItems(ByVal mnu As System.Windows.Forms.ToolStripDropDownMenu, ByVal menuType As TimeSnapperPluginAPI.TimeSnapperMenu, ByVal eventArgsFactoryDelegate As EventArgsFactoryDelegate, ByVal location As Integer)
        Dim menuHandlers = Common.MySettings.GetUpdatedMenuHandlers(menuType)
        AddPluginMenuItems(mnu, menuHandlers, eventArgsFactoryDelegate, location)
    End Sub

    'Real program of add plugin menu items
    Private Sub AddPluginMenuItems(ByVal mnu As Object, ByVal menuHandlers As List(Of TimeSnapperPluginAPI.TimeSnapperMenuItem), ByVal eventArgsFactoryDelegate As EventArgsFactoryDelegate, ByVal location As Integer)
        ' A Nothing handler list adds no items.
        If Not menuHandlers Is Nothing Then
            For Each menuHandler In menuHandlers
                ' One Clicker per item, so each click builds its own event args through the
                ' factory.
                Dim clicker As New Clicker(eventArgsFactoryDelegate, menuHandler)

                If TypeOf mnu Is System.Windows.Forms.Menu Then
                    ' The item is appended first, then added again at location so it ends up at
                    ' that index.
                    Dim mnuitem As MenuItem = CType(mnu, Menu).MenuItems.Add(menuHandler.Text, AddressOf clicker.Click)
                    CType(mnu, Menu).MenuItems.Add(location, mnuitem)
                    AddHandler mnuitem.Select, AddressOf menuHandler.Select

                    If TypeOf mnu Is ContextMenu Then
                        ' Popup is attached to the whole context menu, so each plugin's handler
                        ' fires on every popup of that menu.
                        AddHandler CType(mnu, ContextMenu).Popup, AddressOf menuHandler.Popup
                    End If
                End If

                ' For ToolStrip menus location is not used. Items are appended, and no Select or
                ' Popup handlers are attached.
                If TypeOf mnu Is ToolStripDropDownMenu Then
                    CType(mnu, ToolStripDropDownMenu).Items.Add(menuHandler.Text, Nothing, AddressOf clicker.Click)
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Binds one plugin menu item to the factory that supplies its event args.
    ''' </summary>
    Public Class Clicker
        Protected m_TimeSnapperMenuItem As TimeSnapperPluginAPI.TimeSnapperMenuItem
        Private m_eventArgsFactory As EventArgsFactoryDelegate

        Public Sub New(ByVal eventArgsFactory As EventArgsFactoryDelegate, ByVal timesnapperMenuitem As TimeSnapperPluginAPI.TimeSnapperMenuItem)
            m_eventArgsFactory = eventArgsFactory
            m_TimeSnapperMenuItem = timesnapperMenuitem
        End Sub

        Public Sub Click(ByVal sender As Object, ByVal e As System.EventArgs)
            ' The factory runs at click time, so the args reflect the state at the moment of the
            ' click. A Nothing factory makes the click throw.
            Dim pluginEvents As EventArgs = m_eventArgsFactory.Invoke()

            ' The plugin receives Nothing as sender, not the menu item.
            m_TimeSnapperMenuItem.Click(Nothing, pluginEvents)
        End Sub
    End Class

End Module
End Namespace
