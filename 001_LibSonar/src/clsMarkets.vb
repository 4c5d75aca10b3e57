' Keeps the project's markets in a collection keyed by ID_PREFIX followed by each market's IDCode,
' and loads and saves them as a <MARKETS> block of clsMarket entries. Lookups that miss return a
' fresh market titled Unknown rather than Nothing. A market added with no positive IDCode first
' gets a random unused one.
Imports LibLorbeto
Imports LibLorbeto.Globals
Imports LibLorbeto.XMLClasses

Public Class clsMarkets
	Implements System.Collections.IEnumerable
	
	Private Markets As New clsCollection(Of clsMarket)
	Private cHtml As New clsXml
	
	Public ReadOnly Property Count() As Integer
		Get
			Count = Markets.Count
		End Get
	End Property
	
	''' <summary>
	''' The returned blank market is a new object not held in the collection, so changes made to it
	''' are not stored.
	''' </summary>
	Default Public ReadOnly Property MarketByID(ByVal ID As Integer) As clsMarket
		Get
			If MarketIDUsed(ID) = True Then
				MarketByID = Markets(ID_PREFIX & CStr(ID))
			Else
				MarketByID = BlankMarket()
			End If
		End Get
	End Property
	
	
	''' <summary>
	''' Indexes run from 1, as the loop in DataAsXML shows; an Index above Count yields a blank
	''' market.
	''' </summary>
	Public ReadOnly Property MarketByIndex(ByVal Index As Integer) As clsMarket
		Get
			If Index > Markets.Count Then
				MarketByIndex = BlankMarket()
			Else
				MarketByIndex = Markets(Index)
			End If
		End Get
	End Property
	
	''' <summary>
	''' Assigns an ID to the caller's own object when needed; any exception from the add is logged
	''' and reported as False.
	''' </summary>
	Public Function AddMarket(ByRef Market As clsMarket) As Boolean
		Try
			
			If Market.IDCode <= 0 Then
				Market.IDCode = GenerateID()
			End If
			
			Markets.Add(Market, ID_PREFIX & CStr(Market.IDCode), Nothing, Nothing)
			
			AddMarket = True
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
			AddMarket = False
		End Try
	End Function
	
	Public Sub RemoveMarketByID(ByVal IDCode As Integer)
		If MarketIDUsed(IDCode) = True Then
			Markets.Remove(ID_PREFIX & CStr(IDCode))
		End If
	End Sub
	
	Public Sub RemoveMarketByIndex(ByVal Index As Integer)
		If Markets.Count >= Index Then
			Markets.Remove(Index)
		End If
	End Sub
	
	Public Sub Clear()
		Markets.Clear()
	End Sub
	
	
	''' <summary>
	''' Items starts as a one-element array so that it is never Nothing when ExtractXMLArray fills
	''' it. Only elements containing &lt;MARKET&gt;, compared without regard to case, become
	''' markets, so a leftover dummy element is skipped. A market that AddMarket rejects is logged
	''' there but does not make this method return False.
	''' </summary>
	Public Function CreateFromXML(ByVal XMLData As String) As Boolean
		Dim lCount As Integer
		Dim Items() As String
		
		CreateFromXML = True
		
		Try
			
			Clear()
			
			Items = Split("dummy", ",")
			cHtml.ExtractXMLArray(XMLData, "<MARKETS>", "</MARKETS>", "</MARKET>", Items)
			
			For lCount = 0 To Items.Length - 1
				If InStr(1, Items(lCount), "<MARKET>", CompareMethod.Text) > 0 Then
					Dim M As New clsMarket
					
					M.CreateFromXML(Items(lCount))
					Call AddMarket(M)
				End If
			Next 
			
			Erase Items
			
		Catch ex As Exception
			CreateFromXML = False
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try
	End Function
	
	Public Function DataAsXML() As String
		Dim lCount As Integer
		
		Try
			
			Dim sbData As New System.Text.StringBuilder()
			sbData.AppendLine(ControlChars.Tab & "<MARKETS>")
			
			For lCount = 1 To Markets.Count
				
				Call sbData.AppendLine(MarketByIndex(lCount).DataAsXML())
				
			Next lCount
			sbData.AppendLine(ControlChars.Tab & "</MARKETS>")
			
			DataAsXML = sbData.ToString
			
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
			DataAsXML = ""
		End Try
	End Function
	
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		GetEnumerator = Markets.GetEnumerator
	End Function
	
	Private Function GenerateID() As Integer
		Dim lCandidate As Integer
		Do
			lCandidate = cRandom.RandomIDCode
		Loop Until MarketIDUsed(lCandidate) = False
		GenerateID = lCandidate
	End Function
	
	Function MarketIDUsed(ByVal ID As Integer) As Boolean
		MarketIDUsed = Me.Markets.Contains(ID_PREFIX & CStr(ID))
	End Function
	
	Private Function BlankMarket() As clsMarket
		
		BlankMarket = New clsMarket
		BlankMarket.Title = "Unknown"
		
	End Function
	
	
End Class
