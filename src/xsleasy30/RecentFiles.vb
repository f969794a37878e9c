' Keeps a most-recently-used file list in a SortedList keyed by the time each file was added, so
' index 0 is always the oldest entry. The list is stored as XML in an xsl-easy folder under the
' application data folder, read at construction and rewritten after each Add while autoSave is on.
' Paths are kept with backslashes, and getFileTable pairs each path with a shortened display form.
Imports System.IO
Imports System.Xml
Imports System.Collections
Imports System.Text.RegularExpressions

Public Class RecentFile

	Public FileName As String
	Public ShortFileName As String

End Class

Public Class RecentFiles

	Private RECENT_FILE_NAME As String = "recent.xml"
	Private AUTO_SAVE As Boolean = True
	Private RECENT_LIMIT As Integer = 5
    Private appdata As String
    ''' <summary>
    ''' Keys are DateTime values and values are paths; a SortedList allows no duplicate keys, so two
    ''' entries with the same time cannot both be kept.
    ''' </summary>
    Private recent As New SortedList

	Private NICE_PATH_LENGTH As Integer = 40

	'public vars
	Public Property autoSave() As Boolean
		Get
			Return AUTO_SAVE
		End Get
		Set(ByVal Value As Boolean)
			AUTO_SAVE = Value
		End Set
	End Property

	Public Property limit() As Integer
		Get
			Return RECENT_LIMIT
		End Get
		Set(ByVal Value As Integer)
			RECENT_LIMIT = Value
		End Set
	End Property

	Public Property nicePathLength() As Integer
		Get
			Return NICE_PATH_LENGTH
		End Get
		Set(ByVal Value As Integer)
			NICE_PATH_LENGTH = Value
		End Set
	End Property


	Public Sub New()
		read()
	End Sub

	Public Sub read()

		init_appdir()
        recent.Clear()

		Dim xmlDoc As System.Xml.XmlDocument
		Dim xmlFiles As XmlElement
		Dim fileList As XmlNodeList
		Dim fileNode As XmlElement

		Try
			xmlDoc = New System.Xml.XmlDocument()
            ' A missing file, malformed XML or absent /recent/files element lands in the outer
            ' catch and leaves the list empty.
            xmlDoc.Load(appdata & "\" & RECENT_FILE_NAME)

			xmlFiles = CType(xmlDoc.SelectSingleNode("/recent/files"), XmlElement)

			If xmlFiles.HasChildNodes Then
				fileList = xmlFiles.ChildNodes

				For i As Integer = 0 To fileList.Count - 1
					fileNode = CType(fileList.Item(i), XmlElement)

					Try
						' Each entry is keyed by its lastModified date; an entry with an
						' unparsable date or a date already present is skipped on its own.
						recent.Add(DateTime.Parse(fileNode.GetAttribute("lastModified")), _
						Replace(fileNode.GetAttribute("src"), "/", "\"))
					Catch ex As Exception
					End Try
				Next
			End If

		Catch ex As Exception
            recent.Clear()
		End Try


	End Sub

	Public Sub write()

		init_appdir()

		Try

			Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
			xmlDoc.LoadXml("<recent><files></files></recent>")

			Dim parentNode As XmlElement = CType(xmlDoc.SelectSingleNode("/recent/files"), XmlElement)

			' Entries are written newest first; read sorts by date again, so order in the file
			' does not matter, and the element text holds only the file name, which read ignores.
			For i As Integer = recent.Count - 1 To 0 Step -1
				Dim xmlFile As XmlElement = xmlDoc.CreateElement("file")
				xmlFile.SetAttribute("src", Replace(CStr(recent.GetByIndex(i)), "/", "\"))
				' The date is written in the round-trip format, which keeps fractions of a second so
				' that two entries of the same second stay apart when read back.
				xmlFile.SetAttribute("lastModified", CDate(recent.GetKey(i)).ToString("o"))
				xmlFile.InnerText = getFileNameOnly(CStr(recent.GetByIndex(i)))
				parentNode.AppendChild(xmlFile)
			Next

            xmlDoc.Save(appdata & "\" & RECENT_FILE_NAME)

		Catch ex As Exception
		End Try

	End Sub

    Public Function getRecentFilePath() As String
        init_appdir()
        Return appdata & "\" & RECENT_FILE_NAME
    End Function

	Public Sub Add(ByVal fileName As String)
		fileName = Replace(fileName, "/", "\")
		' Re-adding a path drops its old entry so it returns as the newest; the match is exact, so
		' paths differing only in letter case stay separate.
		If recent.ContainsValue(fileName) Then
            recent.RemoveAt(recent.IndexOfValue(fileName))
		End If
		recent.Add(DateTime.Now, fileName)

		' Only one entry, the oldest at index 0, is dropped per Add: with the limit at 5, adding a
		' sixth file removes the first.
		If recent.Count > RECENT_LIMIT Then
			recent.RemoveAt(0)
		End If

		If AUTO_SAVE Then write()

	End Sub

	Public Function getFileList() As IList

		Return recent.GetValueList

	End Function

	Public Function getFileTable() As Collection

		Dim fileTable As New Collection

		Try
			For Each fileName As String In recent.GetValueList
                Dim recentFile As New RecentFile
				recentFile.FileName = fileName
                recentFile.ShortFileName = shortFilePath(fileName)
                fileTable.Add(recentFile)
                recentFile = Nothing
			Next
		Catch ex As Exception
		End Try

        Return fileTable

	End Function

	Private Sub init_appdir()

		' The folder path is built once and the folder created if missing; a failure is rethrown
		' with its message, which also makes the constructor throw through read.
		If appdata Is Nothing Then

            Try
                appdata = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                appdata += "\xsl-easy"

                Dim dir As DirectoryInfo = New DirectoryInfo(appdata)
                If Not dir.Exists Then dir.Create()
            Catch ex As Exception
                Throw New Exception("Unable to initialise application folder. Error: " & vbCrLf & ex.Message)
            End Try

		End If

	End Sub

	Private Function getFileNameOnly(ByVal filePath As String) As String

		Dim regEx As Regex
		Dim mMatch As Match

		regEx = New Regex("([^\/\\]+)$", RegexOptions.IgnoreCase)
		mMatch = regEx.Match(filePath)

		' A path ending in a slash has no trailing name, so the whole path comes back.
		If Not mMatch.Success Then Return filePath

		Return mMatch.Groups(1).ToString.Trim
	End Function


	Private Function shortFilePath(ByVal filePath As String) As String
		' Long paths become a prefix, "...\" and the file name: for a 60-character path ending in
		' report.xsl with a limit of 40, chop = 40 - (3 + 10 + 1) = 26, giving 26 characters +
		' "...\" + report.xsl, 40 in all. Without a drive prefix only the name is returned, and
		' when chop is 3 or less the prefix stays the drive, as in C:\...\name.
		If filePath.Length < NICE_PATH_LENGTH Then Return filePath

		Dim fileName, driveLetter As String
		Dim regEx As Regex
		Dim mMatch As Match

		regEx = New Regex("([^\/\\]+)$", RegexOptions.IgnoreCase)
		mMatch = regEx.Match(filePath)

		If Not mMatch.Success Then Return filePath

		fileName = mMatch.Groups(1).ToString.Trim

		regEx = New Regex("^([a-z]\:[\\\/])", RegexOptions.IgnoreCase)
		mMatch = regEx.Match(filePath)

		If Not mMatch.Success Then Return fileName

		driveLetter = mMatch.Groups(1).ToString.Trim

		Dim chop As Integer = NICE_PATH_LENGTH - (driveLetter.Length + fileName.Length + 1)
		If chop > 3 Then driveLetter = filePath.Substring(0, chop)
		Return driveLetter & "...\" & fileName
	End Function

End Class
