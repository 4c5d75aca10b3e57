' Holds shared state for the whole project: path and file name strings that start empty, one
' shared clsItems collection, registration fields, and fixed tag strings for items and groups.
Option Explicit On

Imports LibLorbeto
Imports LibLorbetoWin


Public Module modGlobals
    Public SETTINGS_FILE As String = ""
    Public DATAPATH As String = ""
    Public DATA_FILE As String = ""

    ''' <summary>
    ''' Module fields are shared, so every reference to cNotes reaches this same instance.
    ''' </summary>
    Public cNotes As New clsItems
    Public RegName As String = ""
    Public RegSerial As String = ""
    Public Registered As Boolean = False

    Public Const OpenTag As String = "<ITEM>"
    Public Const CloseTag As String = "</ITEM>"
    Public Const OpenGroup As String = "<ITEMS>"
    Public Const CloseGroup As String = "</ITEMS>"

End Module
