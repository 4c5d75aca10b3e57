Imports System.Text
Imports LibLorbetoWin.Globals

Imports LibLorbeto

Namespace LibLorbetoWin
Public Class frmTextViewer
    'Class that displays text sent to it in a window
    'Doesn't display one line per call but holds the data and in
    'a timer, writes it out.

    Private colToAdd As New clsCollection(Of String)
    Private UpdateRequired As Boolean = False
    Private DoClear As Boolean = False

    ''' <summary>
    ''' Ensures that the form gets loaded
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmTextViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StandardFormSetup(Me)
        ' Ticks start only at Load. Text sent before the form is shown waits in colToAdd until the
        ' first tick, every 250 ms.
        UpdateTimer.Start()
    End Sub

    ''' <summary>
    ''' Public method to allow data to be added to the form
    ''' </summary>
    ''' <param name="strText"></param>
    ''' <remarks></remarks>
    Public Sub DataToForm(strText As String)
        'Clear the data currently in the form, add the new one
        DataToForm(strText, True)
    End Sub

    Public Sub DataToForm(strText As String, ClearFirst As Boolean)
        ' Each call overwrites the flag, so the last call before a tick decides. DataToForm("a")
        ' then AppendToForm("b") writes "a" and "b" without clearing. The reverse order clears the
        ' box, then writes both.
        DoClear = ClearFirst

        colToAdd.Add(strText)

        UpdateRequired = True
    End Sub

    ''' <summary>
    ''' Same as 'DataToForm' but it appends
    ''' </summary>
    ''' <param name="strText"></param>
    ''' <remarks></remarks>
    Public Sub AppendToForm(strText As String)
        DataToForm(strText, False)
    End Sub

    Private Sub DoUpdate()
        ' The box is cleared before the queue is written, so text queued in the same tick survives
        ' the clear.
        If DoClear = True Then
            Me.TextBox1.Text = ""
            Me.TextBox1.Select(0, 0)
        End If

        Try
            If UpdateRequired = True Then
                Dim sb As New StringBuilder

                For i As Integer = colToAdd.FirstIndex To colToAdd.LastIndex
                    sb.AppendLine(colToAdd(i))
                Next

                colToAdd.Clear()
                ' Everything queued is written in one AppendText per tick, and each string gets
                ' its own line ending.
                Me.TextBox1.AppendText(sb.ToString)

            End If

        Catch ex As Exception

        End Try

        UpdateRequired = False
        DoClear = False
    End Sub

    Private Sub UpdateTimer_Tick(sender As Object, e As EventArgs) Handles UpdateTimer.Tick
        DoUpdate()
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
End Namespace
