Option Strict Off
Option Explicit On
' Stand-in for Microsoft.Office.Interop.Word (Microsoft Word through COM), which cannot exist on
' this Linux/Mono target. It offers only the members frmSpellIt.vb and frmMain.SaveAsSearchAndSpellCheck.vb use and
' hands the spelling work to WeCantSpell.Hunspell (NuGet) with the Hunspell en_US dictionary
' (SupportFilePath\en_US.dic/.aff, else Debian's /usr/share/hunspell/en_US.dic/.aff from the
' hunspell-en-us package). Without a dictionary, New Application raises error 429 like a
' missing Word, which frmSpellIt already handles ("requires Microsoft Word").
Imports WeCantSpell.Hunspell

Namespace Global.Microsoft.Office.Interop.Word

	''' <summary>
	''' The speller: Word.Application with Visible, Documents, CheckSpelling,
	''' GetSpellingSuggestions and Quit.
	''' </summary>
	Public Class Application
		Public Property Visible As Boolean
		Public ReadOnly Property Documents As New Documents
		Private ReadOnly Dict As WordList

		''' <summary>
		''' Loads the en_US dictionary; raises error 429 when none is installed.
		''' </summary>
		Public Sub New()
			For Each strBase As String In {WinDesc.SupportFilePath & "en_US", "/usr/share/hunspell/en_US"}
				If System.IO.File.Exists(strBase & ".dic") And System.IO.File.Exists(strBase & ".aff") Then
					Dict = WordList.CreateFromFiles(strBase & ".dic", strBase & ".aff")
					Exit Sub
				End If
			Next
			Microsoft.VisualBasic.Err.Raise(429, "Word.Application", "ActiveX component can't create object (no en_US spelling dictionary)")
		End Sub

		''' <summary>
		''' True when the word is spelled correctly.
		''' </summary>
		Public Function CheckSpelling(ByVal Word As String) As Boolean
			Return Dict.Check(Word)
		End Function

		''' <summary>
		''' Suggestions for a misspelled word; none for a correct one (as Word does).
		''' </summary>
		Public Function GetSpellingSuggestions(ByVal Word As String) As SpellingSuggestions
			If Dict.Check(Word) Then Return New SpellingSuggestions(New String() {})
			Return New SpellingSuggestions(Dict.Suggest(Word))
		End Function

		''' <summary>
		''' Ends the speller (nothing to release).
		''' </summary>
		Public Sub Quit()
		End Sub
	End Class

	''' <summary>
	''' Word.Documents: only Open.
	''' </summary>
	Public Class Documents
		''' <summary>
		''' Returns a document for the file; Word opened spell.doc only so its proofing could run.
		''' A missing file raises Word's error 5174. The name is matched without case, as on Windows
		''' (the program asks for spell.doc and ships Spell.doc).
		''' </summary>
		Public Function Open(ByVal FileName As Object) As Document
			Dim strName As String = Replace(CStr(FileName), "\", "/")
			Dim strDir As String = System.IO.Path.GetDirectoryName(strName)
			If System.IO.Directory.Exists(strDir) Then
				For Each strFile As String In System.IO.Directory.GetFiles(strDir)
					If String.Equals(System.IO.Path.GetFileName(strFile), System.IO.Path.GetFileName(strName), StringComparison.OrdinalIgnoreCase) Then Return New Document
				Next
			End If
			Microsoft.VisualBasic.Err.Raise(5174, "Word.Documents", "This file could not be found: " & CStr(FileName))
			Return Nothing
		End Function
	End Class

	''' <summary>
	''' Word.Document: only Close.
	''' </summary>
	Public Class Document
		''' <summary>
		''' Closes the document (nothing to release).
		''' </summary>
		Public Sub Close()
		End Sub
	End Class

	''' <summary>
	''' Word.SpellingSuggestions: Count and For Each over SpellingSuggestion.
	''' </summary>
	Public Class SpellingSuggestions
		Implements IEnumerable
		Private ReadOnly Items As New List(Of SpellingSuggestion)

		''' <summary>
		''' Wraps each suggested word.
		''' </summary>
		Public Sub New(ByVal Words As IEnumerable(Of String))
			For Each w As String In Words
				Items.Add(New SpellingSuggestion With {.Name = w})
			Next
		End Sub

		''' <summary>
		''' Number of suggestions.
		''' </summary>
		Public ReadOnly Property Count As Integer
			Get
				Return Items.Count
			End Get
		End Property

		''' <summary>
		''' Enumerates the suggestions.
		''' </summary>
		Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
			Return Items.GetEnumerator()
		End Function
	End Class

	''' <summary>
	''' Word.SpellingSuggestion: the suggested word in Name.
	''' </summary>
	Public Class SpellingSuggestion
		Public Property Name As String
	End Class
End Namespace
