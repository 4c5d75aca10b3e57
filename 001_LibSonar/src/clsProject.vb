' Ties together a project's works, submissions and markets, passing most calls straight to the
' three collections it owns. It saves and loads the whole set as one <SONAR3> document built from
' each collection's own XML section. Each work's EverSold and EverPublished flags are derived from
' the submissions, so every path that adds, changes or removes submissions, and a successful load,
' reruns MarkWorksSoldPublished to keep them current.
Imports LibLorbeto.XMLClasses
Imports LibLorbeto
Imports LibLorbeto.Globals

Public Class clsProject
	Private cWorks As New clsWorks
	Private cSubm As New clsSubs
	Private cMarkets As New clsMarkets
	Private cHtml As New clsXml
	
	Const XMLFileVersion As Integer = 3
	
	
	Public ReadOnly Property Markets() As clsMarkets
		Get
			Markets = cMarkets
		End Get
	End Property
	
	Public ReadOnly Property Works() As clsWorks
		Get
			Works = cWorks
		End Get
	End Property
	
	Public ReadOnly Property Subs() As clsSubs
		Get
			Subs = cSubm
		End Get
	End Property
	
	Public ReadOnly Property SubCount() As Integer
		Get
			SubCount = cSubm.Count
		End Get
	End Property
	
	Public ReadOnly Property WorkCount() As Integer
		Get
			WorkCount = cWorks.Count
		End Get
	End Property
	
	Public ReadOnly Property MarketCount() As Integer
		Get
			MarketCount = cMarkets.Count
		End Get
	End Property
	
	'Accessor to work that finds work according to IDcode contained in Work object
	
	Default Public ReadOnly Property WorkByID(ByVal ID As Integer) As clsWork
		Get
			WorkByID = cWorks.WorkByID(ID)
		End Get
	End Property
	
	Public ReadOnly Property MarketByID(ByVal ID As Integer) As clsMarket
		Get
			MarketByID = cMarkets.MarketByID(ID)
		End Get
	End Property
	
	Public ReadOnly Property SubByID(ByVal ID As Integer) As clsSub
		Get
			SubByID = cSubm.SubByID(ID)
		End Get
	End Property
	
	'Accessor to access work by index
	
	Public ReadOnly Property WorkByIndex(ByVal Index As Integer) As clsWork
		Get
			WorkByIndex = cWorks.WorkByIndex(Index)
		End Get
	End Property
	
	Public ReadOnly Property MarketByIndex(ByVal Index As Integer) As clsMarket
		Get
			MarketByIndex = cMarkets.MarketByIndex(Index)
		End Get
	End Property
	
	'Accessor to access submission by index
	
	Public ReadOnly Property SubByIndex(ByVal Index As Integer) As clsSub
		Get
			SubByIndex = cSubm.SubByIndex(Index)
		End Get
	End Property
	
	''' <summary>
	''' Only the work is removed; submissions naming its ID stay until DeleteSubsBelongingToWork is
	''' called.
	''' </summary>
	Public Sub DeleteWorkByID(ByVal WorkID As Integer)
		cWorks.RemoveWorkByID(WorkID)
	End Sub
	
	Public Sub DeleteSubByID(ByVal SubID As Integer)
		cSubm.RemoveSubByID(SubID)
		Call MarkWorksSoldPublished()
	End Sub
	
	Public Sub DeleteMarketByID(ByVal MarketID As Integer)
		cMarkets.RemoveMarketByID(MarketID)
	End Sub
	
	Public Sub AddWork(ByRef cWork As clsWork)
		cWorks.AddWork(cWork)
	End Sub
	
	Public Sub AddSub(ByRef cSub As clsSub)
		cSubm.AddSub(cSub)
		Call MarkWorksSoldPublished()
	End Sub
	
	Public Sub AddMarket(ByRef cMarket As clsMarket)
		cMarkets.AddMarket(cMarket)
	End Sub
	
	''' <summary>
	''' Returns the IDCode of the first market, in enumeration order, whose title matches, or -1 if
	''' none does; WorkIDByTitle below follows the same rule for works.
	''' </summary>
	Function MarketIDByTitle(ByVal Title As String) As Integer
		Dim Market As clsMarket
		
		MarketIDByTitle = -1
		For Each Market In cMarkets
			
			If cText.StringsEqual(Title, Market.Title) Then
				MarketIDByTitle = Market.IDCode
				Exit Function
			End If
		Next Market
	End Function
	
	Function WorkIDByTitle(ByVal Title As String) As Integer
		Dim Work As clsWork
		
		WorkIDByTitle = -1
		For Each Work In Works
			
			If cText.StringsEqual(Title, Work.Title) Then
				WorkIDByTitle = Work.IDCode
				Exit Function
			End If
		Next Work
	End Function
	
	'Called with a WorkID, this function returns the latest submission
	'of that work that has been made.
	
	Public Function LatestSubForWork(ByVal WorkID As Integer) As clsSub
		' Starts from a new clsSub, whose DateSent holds the default earliest DateTime, so with no
		' matching submission the caller gets that blank object with IDCode 0 rather than Nothing.
		Dim cSub As clsSub
		Dim cThis As clsSub
		
		'Create a dummy sub
		cSub = New clsSub
		
		'Iterate through all submissions
		For Each cThis In cSubm
			With cThis
				
				'If this sub has a date later than the current
				'best candidate, then it's the best candidate.
				If .WorkID = WorkID Then
					' The strict greater-than keeps the first one found when two share a date; for
					' two sends a week apart, the later one replaces the earlier as the candidate.
					If .DateSent > cSub.DateSent Then
						cSub = cThis
					End If
				End If
				
			End With
		Next cThis
		
		'Return the latest sub
		LatestSubForWork = cSub
		
	End Function
	
	''' <summary>
	''' Replaces the stored work by removing the entry with its IDCode and adding the object again.
	''' </summary>
	Public Sub UpdateWork(ByRef cWork As clsWork)
		With cWorks
			.RemoveWorkByID(cWork.IDCode)
			.AddWork(cWork)
		End With
	End Sub
	
	''' <summary>
	''' A market with an IDCode of zero or less matches nothing to remove, and is added with a newly
	''' generated ID that is written back onto the object.
	''' </summary>
	Public Sub UpdateMarket(ByRef cMarket As clsMarket)
		With cMarkets
			.RemoveMarketByID(cMarket.IDCode)
			.AddMarket(cMarket)
		End With
	End Sub
	
	''' <summary>
	''' Flags are recomputed after the replacement because the edited submission may have changed
	''' its Sale, Published or WorkID values.
	''' </summary>
	Public Sub UpdateSub(ByRef cSub As clsSub)
		With cSubm
			.RemoveSubByID(cSub.IDCode)
			.AddSub(cSub)
			Call MarkWorksSoldPublished()
		End With
	End Sub
	
	Public Sub DeleteSubsBelongingToWork(ByVal WorkID As Integer)
		Dim i As Integer
		
		' Walks from the last index down to 1 so that removing an entry does not shift the indexes
		' still to be visited.
		For i = SubCount To 1 Step -1
			If cSubm.SubByIndex(i).WorkID = WorkID Then
				cSubm.RemoveSubByIndex(i)
			End If
		Next 
		
		Call MarkWorksSoldPublished()
	End Sub
	
	Public Sub DeleteSubsBelongingToMarket(ByVal MarketID As Integer)
		Dim i As Integer
		
		For i = SubCount To 1 Step -1
			If cSubm.SubByIndex(i).MarketID = MarketID Then
				cSubm.RemoveSubByIndex(i)
			End If
		Next 
		
		Call MarkWorksSoldPublished()
	End Sub
	
	Public Sub Clear()
		cMarkets.Clear()
		cSubm.Clear()
		cWorks.Clear()
	End Sub
	
	''' <summary>
	''' Loads markets, then works, then submissions, and keeps going after a section fails; the
	''' result is False if any section failed, and the work flags are recomputed only when all three
	''' loaded.
	''' </summary>
	Public Function CreateFromXML(ByVal XMLData As String) As Boolean
		Dim MktData As String
		Dim WorksData As String
		Dim SubData As String
		
		CreateFromXML = True
		
		
		cLog.AddAction("Loading Markets")
		MktData = cHtml.ExtractWithTags(XMLData, "<MARKETS>", "</MARKETS>")
		If cMarkets.CreateFromXML(MktData) = False Then
			CreateFromXML = False
			cLog.AddAction("Unpacking markets FAILED!")
		End If
		
		cLog.AddAction("Loading Works")
		WorksData = cHtml.ExtractWithTags(XMLData, "<WORKS>", "</WORKS>")
		If cWorks.CreateFromXML(WorksData) = False Then
			CreateFromXML = False
			cLog.AddAction("Unpacking works FAILED!")
		End If
		
		cLog.AddAction("Loading Subs")
		SubData = cHtml.ExtractWithTags(XMLData, "<SUBMISSIONS>", "</SUBMISSIONS>")
		If cSubm.CreateFromXML(SubData) = False Then
			CreateFromXML = False
			cLog.AddAction("Unpacking subs FAILED!")
		End If
		
		If CreateFromXML = True Then
			Call MarkWorksSoldPublished()
		End If
		
	End Function
	
	Public Function DataAsXML() As String
		Dim sbData As New System.Text.StringBuilder
		
		' Sections are written in the order CreateFromXML reads them, and each section's tags must
		' match the ones ExtractWithTags looks for there; a markets or submissions section that
		' fails to build contributes an empty string.
		sbData.AppendLine(cHtml.XMLHeaderV6)
		sbData.AppendLine("<SONAR3>")
		
		sbData.Append(cMarkets.DataAsXML)
		sbData.Append(cWorks.DataAsXML)
		sbData.Append(cSubm.DataAsXML)
		
		sbData.AppendLine("</SONAR3>")
		
		DataAsXML = sbData.ToString
	End Function
	
	Function SubIDUsed(ByVal IDCode As Integer) As Boolean
		SubIDUsed = cSubm.SubIDUsed(IDCode)
	End Function
	
	''' <summary>
	''' Turns every work's flags off, then for each submission marked sold or published whose work is
	''' found, turns on the matching flag of that work.
	''' </summary>
	Private Sub MarkWorksSoldPublished()
		Dim cSub As clsSub
		Dim cWork As clsWork
		Dim lWorkID As Integer
		
		' Clearing every flag first means a work whose only sale or publication was removed or
		' edited away reverts to False.
		For Each cWork In cWorks
			cWork.EverSold = False
			cWork.EverPublished = False
		Next cWork
		
		For Each cSub In cSubm
			If (cSub.Sale Or cSub.Published) Then
				
				lWorkID = cSub.WorkID
				cWork = cWorks.WorkByID(lWorkID)
				
				If Not cWork Is Nothing Then
					If (cSub.Sale = True) Then
						cWork.EverSold = True
					End If
					If (cSub.Published = True) Then
						cWork.EverPublished = True
					End If
				End If
			End If
		Next cSub
	End Sub
	
	''' <summary>
	''' Counts every submission for the work, whatever its outcome.
	''' </summary>
	Public Function SubbedCount(ByVal WorkID As Integer) As Integer
		Dim cThis As clsSub
		
		SubbedCount = 0
		For Each cThis In Subs
			If cThis.WorkID = WorkID Then
				SubbedCount = SubbedCount + 1
			End If
		Next cThis
		
	End Function
	
	Public Function SalesCount(ByVal WorkID As Integer) As Integer
		Dim cThis As clsSub
		
		SalesCount = 0
		For Each cThis In Subs
			If cThis.WorkID = WorkID Then
				
				If cThis.Sale Then
					SalesCount = SalesCount + 1
				End If
				
			End If
		Next cThis
		
	End Function
	
	''' <summary>
	''' Sums Payment over every submission of the work, whether or not Sale is set; for two
	''' submissions paying 25 and 10, one of them not marked as a sale, the result is still 35.
	''' </summary>
	Public Function SalesValue(ByVal WorkID As Integer) As Double
		Dim cThis As clsSub
		
		SalesValue = 0
		For Each cThis In Subs
			If cThis.WorkID = WorkID Then
				SalesValue = SalesValue + cThis.Payment
			End If
		Next cThis
	End Function
End Class
