' Stand-in for the ZaxCS engine's ZUserInterface: the calls that the engine makes to its front
' end. This stand-in engine does not execute Z-code.
Imports System.Collections
Imports System.Drawing
Imports System.Text

Public MustInherit Class ZUserInterface
    Public MustOverride Sub message(ByVal msg As String)
    Public MustOverride Function defaultFontProportional() As Boolean
    Public MustOverride Sub eraseLine(ByVal s As Integer)
    Public MustOverride Sub eraseWindow(ByVal window As Integer)
    Public MustOverride Function getCursorPosition() As Point
    Public MustOverride Function getDefaultBackground() As Integer
    Public MustOverride Function getDefaultForeground() As Integer
    Public MustOverride Function getFilename(ByVal title As String, ByVal suggested As String, ByVal saveFlag As Boolean) As String
    Public MustOverride Function getFontSize() As Size
    Public MustOverride Function getScreenCharacters() As Size
    Public MustOverride Function getScreenUnits() As Size
    Public MustOverride Function getWindowSize(ByVal window As Integer) As Size
    Public MustOverride Function hasBoldface() As Boolean
    Public MustOverride Function hasColors() As Boolean
    Public MustOverride Function hasFixedWidth() As Boolean
    Public MustOverride Function hasItalic() As Boolean
    Public MustOverride Function hasStatusLine() As Boolean
    Public MustOverride Function hasTimedInput() As Boolean
    Public MustOverride Function hasUpperWindow() As Boolean
    Public MustOverride Sub initialize(ByVal ver As Integer)
    Public MustOverride Sub quit()
    Public MustOverride Function readChar(ByVal time As Integer) As Integer
    Public MustOverride Function readLine(ByVal sb As StringBuilder, ByVal time As Integer) As Integer
    Public MustOverride Sub restart()
    Public MustOverride Sub scrollWindow(ByVal lines As Integer)
    Public MustOverride Sub setTerminatingCharacters(ByVal chars As ArrayList)
    Public MustOverride Sub showString(ByVal s As String)
    Public MustOverride Sub setCurrentWindow(ByVal window As Integer)
    Public MustOverride Sub showStatusBar(ByVal s As String, ByVal a As Integer, ByVal b As Integer, ByVal flag As Boolean)
    Public MustOverride Sub splitScreen(ByVal lines As Integer)
    Public MustOverride Sub setCursorPosition(ByVal x As Integer, ByVal y As Integer)
End Class
