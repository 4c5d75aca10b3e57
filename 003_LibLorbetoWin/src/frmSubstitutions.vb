Imports LibLorbetoWin.MelroRen
Imports LibLorbetoWin.Globals

Imports LibLorbeto

Namespace LibLorbetoWin
''' <summary>
''' Lists word pairs with a check box per row for the pair's enabled state, and lets the user add or
''' remove pairs.
''' </summary>
Public Class frmSubstitutions

    ''' <summary>
    ''' The pairs in list order, each a &lt;PAIR&gt; within &lt;SUBSTITUTIONS&gt;.
    ''' </summary>
    Public Function DataAsXML() As String
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("<SUBSTITUTIONS>")
        For Each p As clsWordPair In colSubstitutes
            sb.AppendLine(vbTab & "<PAIR>" & cXML.EncloseString(p.OriginalWord, "<LookFor>", "</LookFor>") & cXML.EncloseString(p.NewWord, "<ReplaceWith>", "</ReplaceWith>") & cXML.EncloseBool(p.Enabled, "<Enabled>", "</Enabled>") & "</PAIR>")
        Next
        sb.AppendLine("</SUBSTITUTIONS>")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Replaces the pairs with those of DataAsXML's text; text without pairs leaves none.
    ''' </summary>
    Public Function CreateFromXML(strXML As String) As Boolean
        Dim Items() As String = Nothing
        Try
            colSubstitutes.Clear()
            cXML.ExtractXMLArray(strXML, "<SUBSTITUTIONS>", "</SUBSTITUTIONS>", "</PAIR>", Items)
            For Each Item As String In Items
                If Item.Contains("<PAIR>") Then
                    Dim p As New clsWordPair
                    p.OriginalWord = cXML.ExtractString(Item, "<LookFor>", "</LookFor>")
                    p.NewWord = cXML.ExtractString(Item, "<ReplaceWith>", "</ReplaceWith>")
                    p.Enabled = cXML.ExtractBoolean(Item, "<Enabled>", "</Enabled>")
                    colSubstitutes.Add(p)
                End If
            Next
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    'Private Collection for class

    Private colSubstitutes As New clsCollection(Of clsWordPair)

    ''' <summary>
    ''' Public constructor
    ''' </summary>
    ''' <param name="strXML">Substitution data (XML)</param>
    ''' <remarks></remarks>
    Public Sub New(strXML As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CreateFromXML(strXML)

        FillList()
    End Sub

    ''' <summary>
    ''' Rebuilds every row from colSubstitutes. Row text is the look-for word and sub-item 1 is the
    ''' replacement. Removal finds pairs by row text, so the row text must stay the original word.
    ''' </summary>
    Private Sub FillList()

        Me.ListSubs.Items.Clear()

        Dim ChildItem As ListViewItem
        Dim p As clsWordPair

        For Each p In colSubstitutes
            ChildItem = Me.ListSubs.Items.Add(p.OriginalWord)
            ChildItem.SubItems.Add(p.NewWord)

            ChildItem.Checked = p.Enabled
        Next
    End Sub

    'Add a new entry to list
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Dim f As New frmSubstitute

        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            AddSub(f.txtLookfor.Text, f.txtReplaceWith.Text)
        End If
        f.Dispose()
    End Sub


    ''' <summary>
    ''' Only the look-for word is checked for duplicates, so two pairs may share a replacement. A
    ''' new pair starts enabled and goes to the end.
    ''' </summary>
    Private Sub AddSub(Lookfor As String, replacewith As String)
        'first check: does the term already exist?

        Dim p As clsWordPair

        For Each p In colSubstitutes
            If p.OriginalWord = Lookfor Then
                MsgBox("'Look for' term is already present.")

                Return
            End If
        Next

        p = New clsWordPair
        p.OriginalWord = Lookfor
        p.NewWord = replacewith
        p.Enabled = True

        colSubstitutes.Add(p)

        FillList()
    End Sub

    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click

        Dim ChildItem As ListViewItem
        ' Each selected row removes every pair whose look-for word equals its text. The inner loop
        ' walks backwards so removing entry j does not shift entries still to be checked.
        For Each ChildItem In Me.ListSubs.SelectedItems
            'then delete the matching term

            For j As Integer = colSubstitutes.Count To 1 Step -1

                If colSubstitutes(j).OriginalWord = ChildItem.Text Then

                    colSubstitutes.Remove(j)
                End If
            Next

        Next

        ' The list is rebuilt once, after the loop, because clearing the rows while enumerating
        ' SelectedItems would change that collection mid-loop.
        FillList()

    End Sub

    Private Sub cmdPromote_Click(sender As Object, e As EventArgs) Handles cmdPromote.Click
        MoveSelected(-1)
    End Sub

    Private Sub cmdDemote_Click(sender As Object, e As EventArgs) Handles cmdDemote.Click
        MoveSelected(1)
    End Sub

    ''' <summary>
    ''' Moves the first selected pair Offset places (-1 up, 1 down) and keeps it selected. The
    ''' first pair goes no higher and the last no lower.
    ''' </summary>
    Private Sub MoveSelected(Offset As Integer)
        If ListSubs.SelectedItems.Count = 0 Then Return
        Dim j As Integer = ListSubs.SelectedItems(0).Index + 1
        If j + Offset < 1 Or j + Offset > colSubstitutes.Count Then Return
        Dim p As clsWordPair = colSubstitutes(j)
        colSubstitutes.Remove(j)
        colSubstitutes.Add(p, Nothing, j + Offset)
        FillList()
        ListSubs.Items(j + Offset - 1).Selected = True
    End Sub

    Private Sub ListSubs_DoubleClick(sender As Object, e As EventArgs) Handles ListSubs.DoubleClick
        Dim Selected As ListViewItem

        ' The focused row, not the selection, picks what is edited. It is Nothing when no row has
        ' focus.
        Selected = Me.ListSubs.FocusedItem
        If Selected Is Nothing Then Return

        Dim frmedit As New frmSubstitute

        With frmedit
            .txtLookfor.Text = Selected.Text
            .txtReplaceWith.Text = Selected.SubItems(1).Text

            'If it's canceled nothing changes. The user must cancel anyway to abort.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                colSubstitutes(Selected.Index + 1).OriginalWord = .txtLookfor.Text
                colSubstitutes(Selected.Index + 1).NewWord = .txtReplaceWith.Text
                FillList()
            End If
        End With
        frmedit.Dispose()

    End Sub

    Private Sub cmdExport_Click(sender As Object, e As EventArgs) Handles cmdExport.Click
        Dim S As String = cFileSel.GetOutputFilename("Export substitutions", DATAPATH, "Substitutions.xml", "*.xml", "Substitutions|*.xml", True)
        ' An empty name means the user cancelled.
        If S.Length > 0 Then cFile.WriteTextFile(S, DataAsXML, True)
    End Sub

    ''' <summary>
    ''' The pairs of the chosen file replace those in the list.
    ''' </summary>
    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        Using D As New OpenFileDialog With {.Title = "Import substitutions", .InitialDirectory = DATAPATH, .Filter = "Substitutions|*.xml"}
            If D.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim strXML As String = ""
                cFile.ReadTextAuto(D.FileName, strXML, True)
                CreateFromXML(strXML)
                FillList()
            End If
        End Using
    End Sub


    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Hidden rather than closed, so the form and its pairs stay available to the caller.
        Me.Hide()
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        Dim cHelp As New clsHelp
        cHelp.ShowHelp()
    End Sub

    ''' <summary>
    ''' Rows stand in collection order, so row e.Index is pair e.Index + 1.
    ''' </summary>
    Private Sub ListSubs_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ListSubs.ItemCheck
        colSubstitutes(e.Index + 1).Enabled = (e.NewValue = CheckState.Checked)
    End Sub


    Private Sub frmSubstitutions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StandardFormSetup(Me)
    End Sub

    Private Sub ListSubs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListSubs.SelectedIndexChanged

    End Sub
End Class
End Namespace
