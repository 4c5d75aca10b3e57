' Holds one form font and applies it to a form, its menu strips, list controls and tab controls,
' and optionally to every nested control. Applying the font only happens when the caller forces it
' or the OverrideFormFont setting is on. Accessible names are filled in from control names on
' every call. FillFontMenu builds a font-choice menu and TickCurrentFont keeps its tick in step.
' All of these share the FormFont field, which SetFormFont or FillFontMenu must set before
' anything can be ticked or applied deeply.
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class clsFormFont
    Dim FormFont As Font

    Sub SetFormFont(MainForm As Form, Font As Font)
        SetFormFont(MainForm, Font, False)
    End Sub
    Sub SetFormFont(MainForm As Form, Font As Font, Force As Boolean, Optional Deep As Boolean = False)
        FormFont = Font
        Try
            ' OverrideFormFont defaults to False, so without Force the fonts stay as designed.
            ' Other top-level controls take the form's font through WinForms' ambient Font unless
            ' their own Font was set explicitly.
            If Force Or cSettings.sGet("OverrideFormFont", False) Then
                MainForm.Font = Font
            End If


            For Each C As Control In MainForm.Controls
                If Force Or cSettings.sGet("OverrideFormFont", False) Then
                    If TypeOf C Is MenuStrip Then
                        C.Font = Font
                    ElseIf TypeOf C Is ListControl Then
                        C.Font = Font
                    ElseIf TypeOf C Is clsTabControl Then
                        C.Font = Font
                    End If
                End If
                SetControlAccessibilityName(C)
                ' The deep pass applies FormFont, which was stored just above, so the whole tree
                ' ends up with the same font as the form.
                If Deep Then SetControlFont(C, Font)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Sub SetControlFont(Parent As Control, NewFont As Font, Optional Force As Boolean = False)
        Try
            ' A RichTextBox keeps its font unless Force is passed. The recursive call below never
            ' passes Force, so nested rich text boxes are always kept.
            If TypeOf Parent Is RichTextBox AndAlso Not Force Then
                'Do not change font for rich text boxes - they may contain formatting
            Else
                If FormFont IsNot Nothing Then Parent.Font = FormFont
            End If


            For Each C As Control In Parent.Controls
                ' Each child has its own Try, so a failure in one branch is ignored and its
                ' siblings are still processed.
                Try
                    SetControlFont(C, NewFont)
                Catch ex As Exception
                    'Don't bother processing
                End Try
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SetControlAccessibilityName(Parent As Control)
        Try
            Dim C As String = Parent.Name


            ' For example, "txtUserName" gives "UserName". Replace removes every "txt", not only
            ' the prefix. Names that are already set are kept.
            If C.StartsWith("txt") AndAlso Parent.AccessibleName = "" Then Parent.AccessibleName = Replace(C, "txt", "")

            For Each Ctrl As Control In Parent.Controls
                Try
                    SetControlAccessibilityName(Ctrl)
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' The last slot is overwritten by each FillFontMenu call with the live default UI font name
    ''' and size.
    ''' </summary>
    Dim FontArr() As String = {"Arial Unicode MS", "Times New Roman", "MS Sans Serif", "Segoe UI", "Tahoma", "Windows Default"}

    Sub FillFontMenu(mnuParent As ToolStripMenuItem, Optional CurrentFont As Font = Nothing)
        If CurrentFont IsNot Nothing Then FormFont = CurrentFont
        Try
            ' If the default UI font cannot be read, the label from the previous call stays in
            ' place.
            FontArr(FontArr.Length - 1) = "Windows Default (" & cUIFont.DefaultUIFont.Name & ", " & cUIFont.DefaultUIFont.Size & ")"
        Catch ex As Exception

        End Try
        mnuParent.DropDownItems.Clear()
        Try
            For i = 0 To FontArr.Length - 1
                Dim m As New ToolStripMenuItem
                m.Text = FontArr(i)
                ' The Tag holds the same font name as the Text, so a click handler can read the
                ' chosen font from either.
                m.Tag = FontArr(i)
                ' The comparison ignores case. The Windows Default label carries a size in
                ' brackets, so it never equals a font name and is left unticked here.
                If FormFont IsNot Nothing AndAlso m.Text.ToLower = FormFont.Name.ToLower Then
                    m.Checked = True
                End If
                mnuParent.DropDownItems.Add(m)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Sub TickCurrentFont(mnuParent As ToolStripMenuItem)
        Dim MenuItems As Object
        ' NoFontFound stays True only when no item matches FormFont. In that case the last item,
        ' Windows Default, is ticked.
        Dim NoFontFound As Boolean = True
        Try
            For i = 0 To mnuParent.DropDownItems.Count - 1
                MenuItems = mnuParent.DropDownItems.Item(i)
                ' Every item is cleared first, so a previously ticked font does not stay ticked.
                DirectCast(MenuItems, ToolStripMenuItem).Checked = False
                If FormFont IsNot Nothing AndAlso CType(MenuItems, ToolStripMenuItem).Text.ToLower = FormFont.Name.ToLower Then
                    CType(MenuItems, ToolStripMenuItem).Checked = True
                    NoFontFound = False
                End If
            Next
            If NoFontFound Then
                ' On an empty menu the index is -1. The resulting exception is logged by the Catch
                ' below.
                MenuItems = mnuParent.DropDownItems.Item(mnuParent.DropDownItems.Count - 1)
                DirectCast(MenuItems, ToolStripMenuItem).Checked = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

End Class
End Namespace
