Option Strict Off
Option Explicit On
''' <summary>
''' Download box: shows Label1 and a progress bar in KiB while strURL is fetched into strHttpFile.
''' </summary>
Friend Class dlgHttp
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Local file to write (relative to the current folder).
	''' </summary>
	Public strHttpFile As String = ""
	''' <summary>
	''' Address to download.
	''' </summary>
	Public strURL As String = ""

	''' <summary>
	''' Shows the box, downloads strURL and writes its bytes unchanged to strHttpFile, then hides
	''' the box. Returns True on success; on failure it logs the error with SaveErrorInfo (no message
	''' box, so it never blocks) and leaves no file.
	''' </summary>
	Public Function StartHttpDownload() As Boolean
		Dim b() As Byte = Nothing
		Dim ErrMsg As String = ""

		pbrPercent.Value = 0
		Me.Show()
		Me.Refresh()
		System.Windows.Forms.Application.DoEvents()
		Cursor.Current = Cursors.WaitCursor

		GetIntBinaryData(strURL, b, 2, ErrMsg)
		If ErrMsg = "" And b Is Nothing Then ErrMsg = "Unable to connect!"
		If ErrMsg = "" Then
			pbrPercent.Value = Math.Min(pbrPercent.Maximum, b.Length \ 1024 + 1)
			pbrPercent.Refresh()
			Try
				System.IO.File.WriteAllBytes(strHttpFile, b)
			Catch ex As Exception
				ErrMsg = ex.Message
				If System.IO.File.Exists(strHttpFile) Then System.IO.File.Delete(strHttpFile)
			End Try
		End If

		Cursor.Current = Cursors.Default
		Me.Hide()
		If ErrMsg <> "" Then SaveErrorInfo(ErrMsg, strURL, Me.Name, "StartHttpDownload")
		StartHttpDownload = (ErrMsg = "")
	End Function
End Class
