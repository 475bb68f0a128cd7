' Holds the user's font sizes, window-maximize flag and most-recently-used story list, and keeps
' them in an XML file named Options.dat beside the executable. Load resets to defaults, works out
' the file path and reads whatever the file holds. Save writes the same Options element structure
' back. Save only runs after Load has set the path. AddMRU moves a story to the front of the list
' and saves at once, and GetMRU maps a bare story name back to its full path.
Option Explicit On
Option Strict On

Imports System.Xml
Imports System.IO
Imports System.Reflection

Friend Class COptions
    Public StatusFontSize As Integer
    Public StoryFontSize As Integer
    Public Maximize As Boolean
    Public MRU As New List(Of String)
    Private optionsFilename As String

    ''' <summary>
    ''' These defaults match the fallbacks Load passes to XMLGetNodeValue, so a missing file and a
    ''' missing element give the same settings.
    ''' </summary>
    Private Sub Reset()
        StatusFontSize = 7
        StoryFontSize = 8
        Maximize = False
        MRU = New List(Of String)
    End Sub

    Public Sub Load()
        Dim objFS As FileStream = Nothing
        Dim ByteArray() As Byte
        Dim strXML As String
        Dim strShow As String
        Dim newXml As XmlDocument
        Dim nodeList As XmlNodeList
        Dim nodeShow As XmlElement

        Try
            Reset()
            If Len(optionsFilename) = 0 Then
                ' The options file lives beside the executable; the code base is a file URI, whose
                ' local path is the executable's path.
                optionsFilename = New Uri(Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath
                optionsFilename = Path.GetDirectoryName(optionsFilename)
                optionsFilename = Path.Combine(optionsFilename, "Options.dat")
            End If
            If File.Exists(optionsFilename) Then
                objFS = File.OpenRead(optionsFilename)
                ' An upper bound of Length - 1 gives exactly Length bytes. An empty file gives a
                ' zero-length array, LoadXml then throws, and the Catch leaves the defaults from
                ' Reset in place.
                ReDim ByteArray(CInt(objFS.Length) - 1)
                objFS.Read(ByteArray, 0, CInt(objFS.Length))
                strXML = System.Text.Encoding.UTF8.GetString(ByteArray, 0, ByteArray.Length)
                newXml = New XmlDocument
                newXml.LoadXml(strXML)

                ' Save writes no XML declaration, so the document's first child is the Options
                ' element.
                Dim nodeOptions As XmlElement = CType(newXml.ChildNodes(0), XmlElement)
                StatusFontSize = CInt(XMLGetNodeValue(nodeOptions, "StatusFontSize", "7"))
                StoryFontSize = CInt(XMLGetNodeValue(nodeOptions, "StoryFontSize", "8"))
                Maximize = CBool(XMLGetNodeValue(nodeOptions, "Maximize", "False"))
                nodeList = newXml.SelectNodes("/Options/MRU/Story")
                ' Each Story element adds one entry. A Story with no Filename adds an empty
                ' string.
                For Each nodeShow In nodeList
                    strShow = XMLGetNodeValue(nodeShow, "Filename", "")
                    MRU.Add(strShow)
                Next

                ' Font sizes are clamped to 6 through 20, so a stored 25 becomes 20 and a stored 3
                ' becomes 6.
                If StatusFontSize < 6 Then StatusFontSize = 6
                If StatusFontSize > 20 Then StatusFontSize = 20
                If StoryFontSize < 6 Then StoryFontSize = 6
                If StoryFontSize > 20 Then StoryFontSize = 20
            End If
        Catch ex As Exception
            ' Just exit if we fail to load our options
        Finally
            ' Closing in Finally releases the file even when parsing throws.
            If objFS IsNot Nothing Then
                objFS.Close()
            End If
        End Try
    End Sub

    Public Sub Save()
        Dim objSW As StreamWriter = Nothing
        Dim newXML As XmlDocument
        Dim nodeOptions As XmlElement
        Dim nodeMRU As XmlElement
        Dim nodeStory As XmlElement
        Dim strMRU As String

        Try
            ' The path is computed only in Load, so Save does nothing until Load has run.
            If Len(optionsFilename) = 0 Then Exit Sub

            ' Create a new XmlDocument to store our options in
            newXML = New XmlDocument
            nodeOptions = XMLAddElement(newXML, "Options")
            XMLAddValue(nodeOptions, "StatusFontSize", CStr(StatusFontSize))
            XMLAddValue(nodeOptions, "StoryFontSize", CStr(StoryFontSize))
            XMLAddValue(nodeOptions, "Maximize", CStr(Maximize))

            ' Create the MRU list
            nodeMRU = XMLAddElement(nodeOptions, "MRU")
            For Each strMRU In MRU
                nodeStory = XMLAddElement(nodeMRU, "Story")
                XMLAddValue(nodeStory, "Filename", strMRU)
            Next

            ' CreateText replaces any existing file. Any failure is swallowed by the empty Catch,
            ' so a failed save leaves no sign.
            objSW = File.CreateText(optionsFilename)
            objSW.Write(newXML.OuterXml)
            objSW.Flush()
        Catch
        Finally
            If objSW IsNot Nothing Then objSW.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Compares names without folder or extension, ignoring case. Adding "\Games\zork.z5" while
    ''' "\Old\Zork.dat" is listed drops the old entry. Exit For is needed because the list cannot
    ''' change while For Each walks it.
    ''' </summary>
    Friend Sub AddMRU(ByVal Filename As String)
        ' Remove any other list entries with the same short name
        For Each strMRU As String In MRU
            If LCase(Path.GetFileNameWithoutExtension(strMRU)) = LCase(Path.GetFileNameWithoutExtension(Filename)) Then
                MRU.Remove(strMRU)
                Exit For
            End If
        Next

        ' Now add the new one in to the list
        MRU.Insert(0, Filename)
        Save()
    End Sub

    ''' <summary>
    ''' Returns the first, most recent, path whose bare name matches ignoring case, or "" when none
    ''' does.
    ''' </summary>
    Friend Function GetMRU(ByVal ShortFilename As String) As String
        For Each s As String In MRU
            If LCase(Path.GetFileNameWithoutExtension(s)) = LCase(ShortFilename) Then
                Return s
            End If
        Next
        Return ""
    End Function

End Class
