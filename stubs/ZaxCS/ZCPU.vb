' Stand-in for the ZaxCS engine's ZCPU. It reads a story file's header and talks to the front end
' through ZUserInterface as the engine does, but it does not execute the story's Z-code: each
' command is echoed back and counted as a move, and save, restore, restart and quit are handled.
Imports System.IO
Imports System.Text

Public Class ZCPU
    Public shutdown As Boolean

    Private ui As ZUserInterface
    Private storyName As String
    Private version As Integer
    Private release As Integer
    Private serial As String
    Private moves As Integer

    Public Sub New(ByVal ui As ZUserInterface)
        Me.ui = ui
    End Sub

    Public Sub initialize(ByVal storyFile As String)
        Dim story() As Byte = File.ReadAllBytes(storyFile)
        If story.Length >= 12 AndAlso ChunkId(story, 0) = "FORM" AndAlso ChunkId(story, 8) = "IFRS" Then
            story = BlorbStory(story)
        End If
        If story.Length < 64 Then Throw New InvalidDataException("the file is too short to hold a Z-machine header.")
        If story(0) < 1 OrElse story(0) > 8 Then Throw New InvalidDataException("Z-machine version " & story(0) & " is not 1 to 8.")
        version = story(0)
        release = story(2) * 256 + story(3)
        serial = Encoding.ASCII.GetString(story, &H12, 6)
        storyName = Path.GetFileNameWithoutExtension(storyFile)
        ui.initialize(version)
    End Sub

    Public Sub run()
        Dim banner As Boolean = True
        moves = 0
        Do Until shutdown
            ShowStatus()
            If banner Then ShowBanner()
            banner = False
            ui.showString(vbLf & ">")
            Dim sb As New StringBuilder
            ui.readLine(sb, 0)
            If shutdown Then Return
            Dim command As String = sb.ToString.Trim()
            Select Case LCase(command)
                Case ""
                Case "save"
                    ui.showString(OkOrFailed(SaveGame()))
                Case "restore"
                    ui.showString(OkOrFailed(RestoreGame()))
                Case "restart"
                    ui.restart()
                    ui.eraseWindow(0)
                    moves = 0
                    banner = True
                Case "quit"
                    ui.showString("Are you sure you want to quit? ")
                    Dim key As Integer = ui.readChar(0)
                    If shutdown Then Return
                    If key = Asc("Y") OrElse key = Asc("y") Then
                        ui.quit()
                        Return
                    End If
                    ui.showString(vbLf)
                Case Else
                    ui.showString("The stand-in engine read """ & command & """." & vbLf)
                    moves += 1
            End Select
        Loop
    End Sub

    Private Shared Function ChunkId(ByVal data() As Byte, ByVal offset As Integer) As String
        Return Encoding.ASCII.GetString(data, offset, 4)
    End Function

    Private Shared Function BigEndian32(ByVal data() As Byte, ByVal offset As Integer) As Integer
        Return (CInt(data(offset)) << 24) Or (CInt(data(offset + 1)) << 16) Or (CInt(data(offset + 2)) << 8) Or data(offset + 3)
    End Function

    ' A Blorb file is an IFF FORM of chunks (id, big-endian length, data padded to an even
    ' length); the story is the data of its ZCOD chunk.
    Private Shared Function BlorbStory(ByVal blorb() As Byte) As Byte()
        Dim offset As Integer = 12
        Do While offset + 8 <= blorb.Length
            Dim length As Integer = BigEndian32(blorb, offset + 4)
            If length < 0 OrElse offset + 8 + length > blorb.Length Then Exit Do
            If ChunkId(blorb, offset) = "ZCOD" Then
                Dim story(length - 1) As Byte
                Array.Copy(blorb, offset + 8, story, 0, length)
                Return story
            End If
            offset += 8 + length + (length And 1)
        Loop
        Throw New InvalidDataException("the Blorb file holds no Z-code story.")
    End Function

    Private Sub ShowStatus()
        If version <= 3 Then
            ' A Z-machine engine fills the version 1 to 3 status line from the story's globals
            ' (location, score and moves). This stub instead passes the story file's name, a fixed
            ' score of 0 and its own count of echoed commands.
            ui.showStatusBar(storyName, 0, moves, False)
        Else
            ' From version 4 on, the story itself draws its status line in the upper window. This
            ' stub does that drawing itself: it splits off one row, puts the name at column 1 and
            ' right-aligns the move count.
            Dim movesText As String = "Moves: " & moves
            ui.splitScreen(1)
            ui.setCurrentWindow(1)
            ui.setCursorPosition(1, 1)
            ui.showString(storyName)
            ui.setCursorPosition(ui.getScreenCharacters().Width - movesText.Length, 1)
            ui.showString(movesText)
            ui.setCurrentWindow(0)
        End If
    End Sub

    Private Sub ShowBanner()
        ui.showString(storyName & vbLf & "Release " & release & " / Serial number " & serial & vbLf &
                      "Z-machine version " & version & vbLf &
                      "(This stand-in engine does not run the story's Z-code.)" & vbLf)
    End Sub

    Private Shared Function OkOrFailed(ByVal ok As Boolean) As String
        If ok Then Return "Ok." & vbLf
        Return "Failed." & vbLf
    End Function

    ' A save file holds the story's release, serial number and the move count, a line each.
    Private Function SaveGame() As Boolean
        Dim filename As String = ui.getFilename("Save game", "", True)
        If filename = "" Then Return False
        Try
            File.WriteAllText(filename, release & vbLf & serial & vbLf & moves & vbLf)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function RestoreGame() As Boolean
        Dim filename As String = ui.getFilename("Restore game", "", False)
        If filename = "" Then Return False
        Try
            Dim lines() As String = File.ReadAllText(filename).Split(ChrW(10))
            If lines.Length < 3 OrElse lines(0) <> CStr(release) OrElse lines(1) <> serial Then Return False
            moves = CInt(lines(2))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
