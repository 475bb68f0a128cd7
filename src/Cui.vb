Imports System.Text
Imports System.Drawing
Imports ZaxCS

''' <summary>
''' Adapts the ZaxCS interpreter to UIForm. Sizes, colours and capabilities are fixed values rather
''' than measured from the screen.
''' </summary>
Public Class CUI
    Inherits ZUserInterface

    Private myUIForm As UIForm
    Private myCurrentWindow As Integer
    ''' <summary>
    ''' Holds four cursor positions, for windows 0 to 3, indexed by myCurrentWindow.
    ''' </summary>
    Private myCursorPos(3) As Point

    Public Sub New(ByVal UIForm As UIForm)
        myUIForm = UIForm
    End Sub

    'if this is called, then the UI doesn't implement enough functions
    Public Overrides Sub message(ByVal msg As String)
        MsgBox(msg, MsgBoxStyle.Information, Nothing)
    End Sub

    ' Is the game expecting a font that is proportionally spaced?

    Public Overrides Function defaultFontProportional() As Boolean
        Return (True)
    End Function

    ' Erase part of a line

    Public Overrides Sub eraseLine(ByVal s As Integer)
    End Sub

    ' Erase the given window

    Public Overrides Sub eraseWindow(ByVal window As Integer)
        ' Get the form to do it

        myUIForm.ClearWindow(window)
    End Sub

    ' Get the cursor position

    Public Overrides Function getCursorPosition() As Point
        ' Always reports 0,0, whatever position was last set.
        Return New Point(0, 0)
    End Function

    ' Get default background colour

    Public Overrides Function getDefaultBackground() As Integer
        Return (6)
    End Function

    ' Get default foreground colour

    Public Overrides Function getDefaultForeground() As Integer
        Return (9)
    End Function

    ' Get a filename from the user

    Public Overrides Function getFilename(ByVal title As String, ByVal suggested As String, ByVal saveFlag As Boolean) As String
        ' The default name comes from the story file, so a story named "zork1.z5" gives
        ' "zork1_Save.sav".
        Dim strFilename As String

        ' Enforce a default name for saved games

        If Len(suggested) = 0 Then suggested = System.IO.Path.GetFileNameWithoutExtension(myUIForm.storyFile) & "_Save.sav"

        ' A Nothing or empty name from either dialog comes back as an empty string.
        If Not saveFlag Then
            ' Ask for a file to load

            strFilename = PocketZax.GetOpenFilename("Save game files|*.sav")
            If Len(strFilename) > 0 Then
                Return (strFilename)
            Else
                Return ("")
            End If
        Else
            ' Ask for a file to save

            strFilename = PocketZax.GetSaveFilename("Save game files|*.sav", ".sav", suggested)
            If Len(strFilename) > 0 Then
                Return (strFilename)
            Else
                Return ("")
            End If
        End If
    End Function

    ' Get the size of the font used on the screen

    Public Overrides Function getFontSize() As Size
        Return New Size(11, 11)
    End Function

    ' Get the size of the screen

    Public Overrides Function getScreenCharacters() As Size
        Return New Size(80, 24)
    End Function

    ' Get the size of the screen in pixels

    Public Overrides Function getScreenUnits() As Size
        ' 880 x 264 is the 80 x 24 character grid times the 11 x 11 font size.
        Return New Size(880, 264)
    End Function

    ' Get the size of a window in pixels

    Public Overrides Function getWindowSize(ByVal window As Integer) As Size
        ' Every window reports the full screen size.
        Return New Size(880, 264)
    End Function

    ' Tell the game about our capabilities

    Public Overrides Function hasBoldface() As Boolean
        Return (True)
    End Function
    Public Overrides Function hasColors() As Boolean
        Return (True)
    End Function
    Public Overrides Function hasFixedWidth() As Boolean
        Return (True)
    End Function
    Public Overrides Function hasItalic() As Boolean
        Return (True)
    End Function
    Public Overrides Function hasStatusLine() As Boolean
        Return (True)
    End Function
    Public Overrides Function hasTimedInput() As Boolean
        Return (True)
    End Function
    Public Overrides Function hasUpperWindow() As Boolean
        Return (True)
    End Function

    ' Early initialization

    Public Overrides Sub initialize(ByVal ver As Integer)
    End Sub

    ' Kill the game

    Public Overrides Sub quit()
        ' Ask the form to quit the game
        myUIForm.QuitGame()
    End Sub

    ' Read a character

    Public Overrides Function readChar(ByVal time As Integer) As Integer
        Dim strChar As String

        ' Ask the form for our next character

        strChar = myUIForm.ReadChar(time)
        ' An empty result is reported as 0. Otherwise only the first character's code is returned.
        If Len(strChar) = 0 Then Return (0)

        Return (Asc(strChar))
    End Function

    ' Read a line of text into the sb

    Public Overrides Function readLine(ByVal sb As System.Text.StringBuilder, ByVal time As Integer) As Integer
        Dim strLine As String

        ' Ask the form for our next line

        strLine = myUIForm.ReadLine(time)
        ' An empty line returns 0 and leaves sb untouched.
        If Len(strLine) = 0 Then Return (0)

        ' Copy the string and append a line feed

        sb.Append(strLine)
        ' The returned 10 is the code of this appended line feed.
        sb.Append(vbLf)

        ' Done

        Return (10)
    End Function

    ' Restart the game

    Public Overrides Sub restart()
    End Sub

    ' Scroll the current window

    Public Overrides Sub scrollWindow(ByVal lines As Integer)
    End Sub

    ' Set the terminators to Read()

    Public Overrides Sub setTerminatingCharacters(ByVal chars As System.Collections.ArrayList)
    End Sub

    ' Show a string

    Public Overrides Sub showString(ByVal s As String)
        Dim strLine As String
        Dim strLines() As String
        Dim intIndex As Integer

        ' Replace nulls
        If InStr(s, Chr(0)) > 0 Then
            ' Every null becomes an underscore, so none reaches the form.
            s = Replace(s, Chr(0), "_")
        End If

        ' Which window is this going to?

        Select Case myCurrentWindow
            ' Windows other than 0 and 1 match no case, so their text is dropped.
            Case 0
                ' Lower window - print in the text box
                myUIForm.AddText(s)
                Exit Sub

            Case 1
                ' Top window - print in the status bar

                ' Fix line breaks to make sure they are CRLF

                s = FixLineBreaks(s)

                ' Cut into separate lines

                intIndex = 0
                ' "A" & vbCrLf & "B" gives two lines, printed at rows Y and Y+1. The stored cursor
                ' is not advanced, so the next call starts at the same place unless
                ' setCursorPosition moves it.
                strLines = Split(s, vbCrLf)

                For Each strLine In strLines
                    ' Print at the next available location

                    myUIForm.SetStatus(myCursorPos(myCurrentWindow).X, myCursorPos(myCurrentWindow).Y + intIndex, strLine)
                    intIndex += 1
                Next

        End Select
    End Sub

    ' Set the current window

    Public Overrides Sub setCurrentWindow(ByVal window As Integer)
        ' No range check here. setCursorPosition and status printing index myCursorPos with this
        ' value.
        myCurrentWindow = window
    End Sub

    ' Show the game status (V1-3 only)

    Public Overrides Sub showStatusBar(ByVal s As String, ByVal a As Integer, ByVal b As Integer, ByVal flag As Boolean)
        ' For example, "Kitchen", 5, 12 gives "Kitchen.    Score: 5. Moves: 12". The flag is not
        ' used.
        myUIForm.SetStatus(s & ".    Score: " & a & ". Moves: " & b)
    End Sub

    ' Split the screen (V3 games)

    Public Overrides Sub splitScreen(ByVal lines As Integer)
        ' Get the form to deal with this

        myUIForm.SetStatusLines(lines)
    End Sub
    ' Set the cursor position

    Public Overrides Sub setCursorPosition(ByVal x As Integer, ByVal y As Integer)
        ' A current window outside 0 to 3 makes this indexing throw.
        myCursorPos(myCurrentWindow).X = x
        myCursorPos(myCurrentWindow).Y = y
    End Sub

End Class
