' Holds one submission, linking a work ID to a market ID with sent and returned dates, a payment,
' sale and publication flags and comments, and converts it to and from a tab-indented <SUBMISSION>
' block. clsSubs stores these objects and parses its XML through CreateFromXML. clsProject reads
' Sale, Published, WorkID and Payment to derive work flags and totals.
Imports System.Text
Imports LibLorbeto.XMLClasses
Imports LibLorbeto
Imports LibLorbeto.Globals

Public Class clsSub
	Private cHtml As New clsXml
	Private mvarIDCode As Integer
	Private mvarWorkID As Integer
	Private mvarMarketID As Integer
	''' <summary>
	''' clsProject.LatestSubForWork compares DateSent to pick a work's most recent submission.
	''' </summary>
	Private mvarDateSent As DateTime
	Private mvarDateBack As DateTime
	''' <summary>
	''' clsProject.SalesValue sums this per work.
	''' </summary>
	Private mvarPayment As Double
	Private mvarSale As Boolean
	Private mvarPublished As Boolean
	Private mvarComments As String
	
	Public Property Published() As Boolean
		Get
			Published = mvarPublished
		End Get
		Set
			mvarPublished = Value
		End Set
	End Property
	
	Public Property Sale() As Boolean
		Get
			Sale = mvarSale
		End Get
		Set
			mvarSale = Value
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
	
	Public Property Dateback() As DateTime
		Get
			Dateback = mvarDateBack
		End Get
		Set
			mvarDateBack = Value
		End Set
	End Property
	
	Public Property DateSent() As DateTime
		Get
			DateSent = mvarDateSent
		End Get
		Set
			mvarDateSent = Value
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

	Public Property MarketID() As Integer
		Get
			MarketID = mvarMarketID
		End Get
		Set
			mvarMarketID = Value
		End Set
	End Property
	
	Public Property WorkID() As Integer
		Get
			WorkID = mvarWorkID
		End Get
		Set
			mvarWorkID = Value
		End Set
	End Property

	Public Property Payment() As Double
		Get
			Payment = mvarPayment
		End Get
		Set
			mvarPayment = Value
		End Set
	End Property
	
	''' <summary>
	''' Only IDCode is reset, to 0, which clsSubs.AddSub treats as unassigned; every other field
	''' keeps its current value.
	''' </summary>
	Sub Clear()
		mvarIDCode = 0
	End Sub
	
	''' <summary>
	''' If a step throws, the error is logged and the lines appended so far are still returned, so
	''' the result may end without the closing &lt;/SUBMISSION&gt; tag.
	''' </summary>
	Function DataAsXML() As String
		Dim cData As New StringBuilder
		Dim sData As String
		Dim sIndentBase As String
		
		sIndentBase = ControlChars.Tab & ControlChars.Tab
		
		Try
			
			cData.AppendLine(ControlChars.Tab & "<SUBMISSION>")
			
			' Tags are written in a different order from the one CreateFromXML reads them in; each
			' read names its own tag pair.
			sData = sIndentBase & cHtml.EncloseInt(mvarIDCode, "<IDCode>", "</IDCode>")
			cData.AppendLine(sData)
			
			sData = sIndentBase & cHtml.EncloseInt(mvarWorkID, "<WorkID>", "</WorkID>")
			cData.AppendLine(sData)
			
			sData = sIndentBase & cHtml.EncloseInt(mvarMarketID, "<MarketID>", "</MarketID>")
			cData.AppendLine(sData)
			
			sData = sIndentBase & cHtml.EncloseDate(mvarDateSent, "<DateSent>", "</DateSent>")
			cData.AppendLine(sData)
			
			sData = sIndentBase & cHtml.EncloseDate(mvarDateBack, "<DateBack>", "</DateBack>")
			cData.AppendLine(sData)
			
			sData = sIndentBase & cHtml.EncloseFloat(mvarPayment, "<Payment>", "</Payment>")
			cData.AppendLine(sData)
			
			sData = sIndentBase & cHtml.EncloseBool(mvarSale, "<Sale>", "</Sale>")
			cData.AppendLine(sData)
			
			sData = sIndentBase & cHtml.EncloseBool(mvarPublished, "<Published>", "</Published>")
			cData.AppendLine(sData)
			
			sData = sIndentBase & cHtml.EncloseString(mvarComments, "<Comments>", "</Comments>")
			cData.AppendLine(sData)
			
			cData.AppendLine(ControlChars.Tab & "</SUBMISSION>")
			
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try
		
		DataAsXML = cData.ToString
		
	End Function
	
	''' <summary>
	''' Because Clear resets only IDCode, a reused object keeps its earlier values in the fields
	''' after a failed extraction; the exception is logged and not passed on, so clsSubs still adds
	''' the submission.
	''' </summary>
	Public Sub CreateFromXML(ByVal XMLData As String)
		
		Clear()
		
		Try
			
			mvarIDCode = cHtml.ExtractInt(XMLData, "<IDCode>", "</IDCode>")
			mvarSale = cHtml.ExtractBoolean(XMLData, "<Sale>", "</Sale>")
			mvarPublished = cHtml.ExtractBoolean(XMLData, "<Published>", "</Published>")
			mvarWorkID = cHtml.ExtractInt(XMLData, "<WorkID>", "</WorkID>")
			mvarMarketID = cHtml.ExtractInt(XMLData, "<MarketID>", "</MarketID>")
			mvarPayment = cHtml.ExtractFloat(XMLData, "<Payment>", "</Payment>")
			
			mvarDateSent = cHtml.ExtractDate(XMLData, "<DateSent>", "</DateSent>")
			mvarDateBack = cHtml.ExtractDate(XMLData, "<DateBack>", "</DateBack>")
			
			mvarComments = cHtml.ExtractString(XMLData, "<Comments>", "</Comments>")
			
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try
		
	End Sub
	
	
End Class
