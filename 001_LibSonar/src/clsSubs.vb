' Keeps submissions in a collection keyed by ID_PREFIX followed by each IDCode, and loads and
' saves them as a <SUBMISSIONS> block, following the same pattern as clsMarkets. Lookups that miss
' return a new blank clsSub with IDCode 0, not Nothing. A submission without a positive IDCode
' gets a random unused one when added.
Imports LibLorbeto
Imports LibLorbeto.Globals
Imports LibLorbeto.XMLClasses

Public Class clsSubs
	Implements System.Collections.IEnumerable
	
	Private Subs As New clsCollection(Of clsSub)
	Private cHtml As New clsXml
	
	Public ReadOnly Property Count() As Integer
		Get
			Count = Subs.Count
		End Get
	End Property
	
	Default Public ReadOnly Property SubByID(ByVal IDCode As Integer) As clsSub
		Get
			
			If SubIDUsed(IDCode) Then
				SubByID = Subs(ID_PREFIX & CStr(IDCode))
			Else
				SubByID = New clsSub
			End If
			
		End Get
	End Property
	
	
	''' <summary>
	''' Index counts from 1; any Index above Count yields a blank submission that is not held in the
	''' collection.
	''' </summary>
	Public ReadOnly Property SubByIndex(ByVal Index As Integer) As clsSub
		Get
			If Index > Subs.Count Then
				SubByIndex = New clsSub
			Else
				SubByIndex = Subs(Index)
			End If
			
		End Get
	End Property
	
	''' <summary>
	''' Has no error handling, so an exception from the collection's Add goes to the caller; in
	''' CreateFromXML that ends the load with False and keeps the submissions added before it.
	''' </summary>
	Public Sub AddSub(ByRef Submission As clsSub)
		
		If Submission.IDCode <= 0 Then
			Submission.IDCode = GenerateID()
		End If
		
		Subs.Add(Submission, ID_PREFIX & CStr(Submission.IDCode), Nothing, Nothing)
	End Sub
	
	Public Sub RemoveSubByID(ByVal IDCode As Integer)
		If SubIDUsed(IDCode) = True Then
			Subs.Remove(ID_PREFIX & CStr(IDCode))
		End If
	End Sub
	
	Public Sub RemoveSubByIndex(ByVal Index As Integer)
		If Index <= Subs.Count Then
			Subs.Remove(Index)
		End If
	End Sub
	
	Public Sub Clear()
		Subs.Clear()
	End Sub
	
	Public Function CreateFromXML(ByVal XMLData As String) As Boolean
		Dim lCount As Integer
		Dim cSub As clsSub
		Dim XMLItems() As String
		
		CreateFromXML = True
		
		Try
			
			Clear()
			
			' Seeds a one-element array so ExtractXMLArray has one to fill; elements without
			' <SUBMISSION>, such as a leftover dummy, are skipped.
			XMLItems = Split("dummy", ",")
			cHtml.ExtractXMLArray(XMLData, "<SUBMISSIONS>", "</SUBMISSIONS>", "</SUBMISSION>", XMLItems)
			
			For lCount = 0 To XMLItems.Length - 1
				If InStr(1, XMLItems(lCount), "<SUBMISSION>", CompareMethod.Text) > 0 Then
					cSub = New clsSub
					
					cSub.CreateFromXML(XMLItems(lCount))
					AddSub(cSub)
				End If
			Next 
			
			Erase XMLItems
			
		Catch ex As Exception
			CreateFromXML = False
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try
	End Function
	
	Public Function DataAsXML() As String
		Dim sbData As System.Text.StringBuilder
		Dim thisSub As clsSub
		
		
		Try
			
			sbData = New System.Text.StringBuilder
			sbData.AppendLine(ControlChars.Tab & "<SUBMISSIONS>")
			
			For Each thisSub In Subs
				
				sbData.AppendLine(thisSub.DataAsXML)
				
			Next thisSub
			
			
			sbData.AppendLine(ControlChars.Tab & "</SUBMISSIONS>")
			
			DataAsXML = sbData.ToString
			
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
			DataAsXML = ""
		End Try
	End Function
	
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		GetEnumerator = Subs.GetEnumerator
	End Function
	
	
	Function SubIDUsed(ByVal ID As Integer) As Boolean
		SubIDUsed = Subs.Contains(ID_PREFIX & CStr(ID))
	End Function
	
	''' <summary>
	''' Draws random IDs until one is not already a key; the loop ends only once an unused value
	''' comes up.
	''' </summary>
	Private Function GenerateID() As Integer
		Dim lCandidate As Integer
		Do
			lCandidate = cRandom.RandomIDCode
		Loop Until SubIDUsed(lCandidate) = False
		GenerateID = lCandidate
	End Function
	
End Class
