' Holds one market's contact details, comments, guidelines, last-updated date and a small address
' array, and converts them to and from a tab-indented <MARKET> text block. DataAsXML writes each
' field between fixed tags, and CreateFromXML reads the same tags back after Clear resets
' everything, so the tag names in the two methods must stay in step. clsMarkets builds and stores
' these objects, and gives a fresh IDCode to any market whose IDCode is zero or less when it is
' added.
Imports LibLorbeto
Imports LibLorbeto.Globals
Imports LibLorbeto.XMLClasses

Public Class clsMarket
	Private cHtml As New clsXml
	Private mvarIDCode As Integer
	Private mvarTitle As String
	Private mvarEditor As String
	Private mvarEmail As String
	Private mvarPhone As String
	Private mvarFax As String
	Private mvarURL As String
	Private mvarComments As String
	Private mvarGuidelines As String
	Private mvarLastUpdated As DateTime
	''' <summary>
	''' There are six slots, indexed 0 to 5, but the XML methods only write and read slots 1 to 4,
	''' as Address1 to Address4, so text put in slot 0 or 5 is not saved.
	''' </summary>
	Private mvarAddress(0 To 5) As String
	
	Public Property LastUpdated() As DateTime
		Get
			LastUpdated = mvarLastUpdated
		End Get
		Set
			mvarLastUpdated = Value
		End Set
	End Property
	
	
	
	Public Property Comments() As String
		Get
			Comments = mvarComments
		End Get
		Set
			mvarComments = Value
		End Set
	End Property
	
	Public Property Guidelines() As String
		Get
			Guidelines = mvarGuidelines
		End Get
		Set
			mvarGuidelines = Value
		End Set
	End Property
	
	Public Property URL() As String
		Get
			URL = mvarURL
		End Get
		Set
			mvarURL = Value
		End Set
	End Property
	
	''' <summary>
	''' Reads or writes one slot of the address array directly; an Index outside 0 to 5 raises an
	''' IndexOutOfRangeException.
	''' </summary>
	Default Public Property Address(ByVal Index As Integer) As String
		Get
			Address = mvarAddress(Index)
		End Get
		Set
			mvarAddress(Index) = Value
		End Set
	End Property
	
	
	Public Property Fax() As String
		Get
			Fax = mvarFax
		End Get
		Set
			mvarFax = Value
		End Set
	End Property
	
	Public Property Phone() As String
		Get
			Phone = mvarPhone
		End Get
		Set
			mvarPhone = Value
		End Set
	End Property
	
	
	Public Property IDCode() As Integer
		Get
			IDCode = mvarIDCode
		End Get
		Set
			mvarIDCode = Value
		End Set
	End Property
	
	
	Public Property Title() As String
		Get
			Title = mvarTitle
		End Get
		Set
			mvarTitle = Value
		End Set
	End Property
	
	Public Property Email() As String
		Get
			Email = mvarEmail
		End Get
		Set
			mvarEmail = Value
		End Set
	End Property
	
	Public Property Editor() As String
		Get
			Editor = mvarEditor
		End Get
		Set
			mvarEditor = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Sets IDCode to -1 so that clsMarkets.AddMarket, which treats any IDCode of zero or less as
	''' unassigned, will generate a new ID; text fields become empty and LastUpdated becomes tick
	''' zero, the earliest DateTime.
	''' </summary>
	Sub Clear()
		mvarIDCode = -1
		mvarAddress(0) = ""
		mvarAddress(1) = ""
		mvarAddress(2) = ""
		mvarAddress(3) = ""
		mvarAddress(4) = ""
		
		mvarComments = ""
		mvarEditor = ""
		mvarEmail = ""
		mvarFax = ""
		mvarGuidelines = ""
		mvarPhone = ""
		mvarTitle = ""
		mvarURL = ""
		
		mvarLastUpdated = New DateTime(0)
		
	End Sub
	
	''' <summary>
	''' Builds the block one line at a time, each indented by two tabs and ended by a newline, and
	''' returns it with no newline after the closing tag; if any step throws, the error is logged
	''' and an empty string is returned instead of a partial block.
	''' </summary>
	Function DataAsXML() As String
		Dim sOutput As String
		Dim sData As String
		Dim sIndentBase As String
		Dim lCount As Integer
		
		sIndentBase = ControlChars.Tab & ControlChars.Tab
		
		Try
			
			sOutput = ControlChars.Tab & "<MARKET>" & vbNewLine
			
			sData = sIndentBase & "<IDCode>" & CStr(mvarIDCode) & "</IDCode>"
			sOutput = cText.JoinStrings(sOutput, sData & vbNewLine)
			' Title and the address lines go through EncloseString, while the other text fields
			' are passed through HtmlEncode and wrapped in literal tags here.
			sData = sIndentBase & cHtml.EncloseString(mvarTitle, "<Title>", "</Title>")
			sOutput = cText.JoinStrings(sOutput, sData & vbNewLine)
			
			sData = sIndentBase & "<Editor>" & cHtml.HtmlEncode(mvarEditor) & "</Editor>"
			sOutput = cText.JoinStrings(sOutput, sData & vbNewLine)
			sData = sIndentBase & "<Email>" & cHtml.HtmlEncode(mvarEmail) & "</Email>"
			sOutput = cText.JoinStrings(sOutput, sData & vbNewLine)
			sData = sIndentBase & "<Phone>" & cHtml.HtmlEncode(mvarPhone) & "</Phone>"
			sOutput = cText.JoinStrings(sOutput, sData & vbNewLine)
			sData = sIndentBase & "<URL>" & cHtml.HtmlEncode(mvarURL) & "</URL>"
			sOutput = cText.JoinStrings(sOutput, sData & vbNewLine)
			sData = sIndentBase & "<Fax>" & cHtml.HtmlEncode(mvarFax) & "</Fax>"
			sOutput = cText.JoinStrings(sOutput, sData & vbNewLine)
			
			
			sData = sIndentBase & "<Comments>" & cHtml.HtmlEncode(mvarComments) & "</Comments>"
			sOutput = cText.JoinStrings(sOutput, sData & vbNewLine)
			sData = sIndentBase & "<Guidelines>" & cHtml.HtmlEncode(mvarGuidelines) & "</Guidelines>"
			sOutput = cText.JoinStrings(sOutput, sData & vbNewLine)
			
			sData = sIndentBase & cHtml.EncloseDate(mvarLastUpdated, "<LastUpdated>", "</LastUpdated>")
			sOutput = cText.JoinStrings(sOutput, sData & vbNewLine)
			
			' Address slots 1 to 4 become tags Address1 to Address4; for example, slot 3 is
			' written as <Address3>...</Address3>.
			For lCount = 1 To 4
				sData = sIndentBase & cHtml.EncloseString(mvarAddress(lCount), "<Address" & CStr(lCount) & ">", "</Address" & CStr(lCount) & ">")
				sOutput = cText.JoinStrings(sOutput, sData & vbNewLine)
			Next lCount
			
			DataAsXML = sOutput & ControlChars.Tab & "</MARKET>"
			
		Catch ex As Exception
			DataAsXML = ""
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try
	End Function
	
	''' <summary>
	''' Clear runs first, so any field not reached because an extraction threw part way keeps its
	''' cleared value rather than old data; the exception is logged and not passed on, so callers
	''' cannot tell a partial load from a full one.
	''' </summary>
	Sub CreateFromXML(ByVal XMLData As String)
		Dim x As Integer
		
		Clear()
		
		Try
			
			mvarIDCode = cHtml.ExtractInt(XMLData, "<IDCode>", "</IDCode>")
			
			mvarTitle = cHtml.ExtractString(XMLData, "<Title>", "</Title>")
			
			mvarEditor = cHtml.ExtractString(XMLData, "<Editor>", "</Editor>")
			mvarPhone = cHtml.ExtractString(XMLData, "<Phone>", "</Phone>")
			mvarEmail = cHtml.ExtractString(XMLData, "<Email>", "</Email>")
			
			mvarFax = cHtml.ExtractString(XMLData, "<Fax>", "</Fax>")
			mvarURL = cHtml.ExtractString(XMLData, "<URL>", "</URL>")
			
			mvarComments = cHtml.ExtractString(XMLData, "<Comments>", "</Comments>")
			mvarGuidelines = cHtml.ExtractString(XMLData, "<Guidelines>", "</Guidelines>")
			
			mvarLastUpdated = cHtml.ExtractDate(XMLData, "<LastUpdated>", "</LastUpdated>")
			
			For x = 1 To 4
				mvarAddress(x) = cHtml.ExtractString(XMLData, "<Address" & CStr(x) & ">", "</Address" & CStr(x) & ">")
			Next x
			
			
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try
		
	End Sub
	
	
	
End Class
