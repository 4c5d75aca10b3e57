' Holds one note window's position, size and window state on top of the clsBase data, and turns it
' into and back from an <ITEM> XML block. DataAsXML and CreateFromXML are a matching pair: the
' writer stores FullHeight under HEIGHT, and the reader sends that value back through the Height
' setter, which also updates FullHeight.
Imports LibLorbeto.XMLClasses
Imports System.Text

Public Class clsItem
    Inherits clsBase
    Public AddedToProject As Boolean
    Public Const ObjectName = "Item"
    ''' <summary>
    ''' Built from ObjectName, so the tags are &lt;ITEM&gt; and &lt;/ITEM&gt;; clsItems uses them to
    ''' find each item in a file.
    ''' </summary>
    Private XMLOPENTAG As String = "<" & ObjectName.ToUpper & ">"
    Private XMLCLOSETAG As String = "</" & ObjectName.ToUpper & ">"
    Public Left As Integer
    Public Top As Integer
    Public mvarHeight As Integer
    Public Width As Integer
    Public WinState As System.Windows.Forms.FormWindowState
    ''' <summary>
    ''' Kept apart from the current Height so that a smaller live height does not replace it. Only
    ''' the Height setter changes it.
    ''' </summary>
    Private mvarFullHeight As Integer
    Public Sub Clear()
        Me.BaseClear()
    End Sub
    Public ReadOnly Property OpenTag As String
        Get
            Return XMLOPENTAG
        End Get
    End Property
    Public ReadOnly Property CloseTag As String
        Get
            Return XMLCLOSETAG
        End Get
    End Property
    Public ReadOnly Property FullHeight As Integer
        Get
            Return mvarFullHeight
        End Get
    End Property

    Public Property Height As Integer
        Get
            Return mvarHeight
        End Get
        Set(value As Integer)
            ' FullHeight takes the new value when the value is larger than FullHeight, or when it
            ' is over 50. With FullHeight at 300, setting 40 leaves it at 300, while setting 200
            ' lowers it to 200.
            If mvarFullHeight < value Or value > 50 Then
                mvarFullHeight = value
            End If
            mvarHeight = value
        End Set
    End Property

    Public Overloads Function DataAsXML() As String
        Dim SBP As StringBuilder
        Dim strOut As String = ""
        Try
            SBP = New StringBuilder
            SBP.AppendLine(vbTab & OpenTag)
            SBP.Append(Me.BaseDataAsXML)
            SBP.Append(vbTab & LibLorbetoWin.Globals.modGlobals.cXML.EncloseInt(Left, "LEFT"))
            SBP.Append(vbTab & LibLorbetoWin.Globals.modGlobals.cXML.EncloseInt(Top, "TOP"))
            ' FullHeight is saved here, not the current Height.
            SBP.Append(vbTab & LibLorbetoWin.Globals.modGlobals.cXML.EncloseInt(FullHeight, "HEIGHT"))
            SBP.Append(vbTab & LibLorbetoWin.Globals.modGlobals.cXML.EncloseInt(Width, "WIDTH"))
            SBP.Append(vbTab & LibLorbetoWin.Globals.modGlobals.cXML.EncloseInt(WinState, "WS"))
            SBP.AppendLine(vbTab & CloseTag)
            strOut = SBP.ToString
        Catch ex As Exception
            LibLorbetoWin.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return strOut
    End Function
    Public Overloads Function CreateFromXML(XMLData As String) As Boolean
        Dim MeOK As Boolean = False
        Try
            Me.Clear()
            ' The result reports only the base parse. The fields below are read regardless, and if
            ' one of them throws, the exception is logged and the fields already set stay as they
            ' are.
            MeOK = Me.BaseCreateFromXML(XMLData)

            Left = LibLorbetoWin.Globals.modGlobals.cXML.ExtractInt(XMLData, "LEFT")
            Top = LibLorbetoWin.Globals.modGlobals.cXML.ExtractInt(XMLData, "TOP")
            Height = LibLorbetoWin.Globals.modGlobals.cXML.ExtractInt(XMLData, "HEIGHT")
            ' The raised value goes through the setter again, so FullHeight follows the same rule.
            If Height < MinimisedSize Then Height = MinimisedSize
            Width = LibLorbetoWin.Globals.modGlobals.cXML.ExtractInt(XMLData, "WIDTH")
            WinState = LibLorbetoWin.Globals.modGlobals.cXML.ExtractInt(XMLData, "WS")
        Catch ex As Exception
            LibLorbetoWin.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return MeOK
    End Function

End Class
