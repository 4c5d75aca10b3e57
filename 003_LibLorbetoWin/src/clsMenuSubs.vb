' Enables or disables every ToolStripMenuItem under a drop-down menu or a context menu, for
' example to block commands while work runs. Separators and other item types are skipped.
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class clsMenuSubs

    Public Sub DisableDropdownItems(ByRef Menu As ToolStripMenuItem)
        Try
            For Each m In Menu.DropDownItems
                Try
                    ' Each item has its own Try, so an item that fails does not stop the rest from
                    ' changing.
                    If TypeOf m Is ToolStripMenuItem Then CType(m, ToolStripMenuItem).Enabled = False
                Catch ex As Exception

                End Try

            Next
            ' DoEvents lets the UI repaint, so the greyed items show at once even if the caller
            ' then blocks the UI thread.
            Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Public Sub EnableDropdownItems(Menu As ToolStripMenuItem)
        Try
            For Each m In Menu.DropDownItems
                Try
                    If TypeOf m Is ToolStripMenuItem Then CType(m, ToolStripMenuItem).Enabled = True
                Catch ex As Exception

                End Try

            Next
            Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The context-menu overload walks Items instead of DropDownItems. It changes only the top
    ''' level, not submenus.
    ''' </summary>
    Public Sub DisableDropdownItems(ByRef Menu As ContextMenuStrip)
        Try
            For Each m In Menu.Items
                Try
                    If TypeOf m Is ToolStripMenuItem Then CType(m, ToolStripMenuItem).Enabled = False
                Catch ex As Exception

                End Try

            Next
            Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the disable overload above. Only direct ToolStripMenuItem children are re-enabled.
    ''' </summary>
    Public Sub EnableDropdownItems(ByRef Menu As ContextMenuStrip)
        Try
            For Each m In Menu.Items
                Try
                    If TypeOf m Is ToolStripMenuItem Then CType(m, ToolStripMenuItem).Enabled = True
                Catch ex As Exception

                End Try

            Next
            Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub
End Class
End Namespace
