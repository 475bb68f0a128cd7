Imports System.Runtime.InteropServices
Imports System.IO

Module UtilityModule

    Public Const EM_GETLINE As Integer = &HC4
    Public Const EM_LINEFROMCHAR = 201
    Public Const EM_GETFIRSTVISIBLELINE = &HCE
    Public Const EM_GETLINECOUNT = &HBA
    Public Const EM_LINEINDEX = &HBB
    Public Const EM_LINESCROLL As Integer = &HB6
    ' Constants for scrollbar messages 
    Public Const WM_VSCROLL = &H115
    Public Const SB_LINEUP = 0
    Public Const SB_LINEDOWN = 1
    Public Const SB_PAGEUP = 2
    Public Const SB_PAGEDOWN = 3

    <DllImport("coredll.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SendMessage(ByVal hWnd As IntPtr, _
     ByVal Msg As Integer, ByVal wParam As IntPtr, _
     ByVal lParam As IntPtr) As IntPtr
    End Function


    Private Declare Unicode Function SystemParametersInfo4Strings Lib "Coredll.dll" Alias "SystemParametersInfoW" (ByVal uiAction As UInteger, ByVal uiParam As UInteger, ByVal pvParam As System.Text.StringBuilder, ByVal fWinIni As UInteger) As Integer
    Public Enum SystemParametersInfoActions As UInteger
        SPI_GETPLATFORMTYPE = &H101
        SPI_GETOEMINFO = &H102
        ' and many many more
    End Enum

    Function GetPlatformType(ByVal onError As String) As String
        Dim uiAction As UInteger = SystemParametersInfoActions.SPI_GETPLATFORMTYPE
        Dim fWinIni As UInteger = 0
        Dim uiStringBufferSize As UInteger
        Dim sbPlatformTypeString As System.Text.StringBuilder
        Dim retval As Integer

        uiStringBufferSize = 50
        sbPlatformTypeString = New System.Text.StringBuilder(CInt(uiStringBufferSize))
        ' The buffer's capacity of 50 characters is passed as uiParam so the call knows how much
        ' it may write. An fWinIni of 0 means no settings are changed.
        retval = SystemParametersInfo4Strings(uiAction, sbPlatformTypeString.Capacity, sbPlatformTypeString, fWinIni)
        If (retval = 0) Then
            Return onError
        Else
            Return sbPlatformTypeString.ToString
        End If

    End Function
    Function IsPocketPC() As Boolean
        Dim p As String = GetPlatformType(Nothing)
        ' If the platform type can't be read, the device is treated as a Pocket PC, so the
        ' touch-screen dialogs are used.
        If p Is Nothing Then Return True
        ' The comparison ignores case.
        Return LCase(p) = "pocketpc"
    End Function

    ' ***************************************************
    ' NAME              : XMLGetNodeValue
    ' INPUT             : ParentNode - Parent of the node to find
    '                     Name - Name of the node to find
    '                     DefaultValue - default value to return if not found
    ' OUTPUT            : Returns value of the node
    ' DESCRIPTION       : Returns the INNER TEXT of the desired subnode of the 
    '                     specified parent
    ' ***************************************************
    Function XMLGetNodeValue(ByVal ParentNode As System.Xml.XmlNode, _
            ByVal NodeName As String, Optional ByVal DefaultValue As String = "") As String

        Dim Node As System.Xml.XmlElement

        If ParentNode Is Nothing Then
            Return DefaultValue
        End If
        ' Find node 
        Node = ParentNode.SelectSingleNode(NodeName)
        ' NodeName is an XPath expression relative to ParentNode and only the first match is read.
        ' An empty element returns "" rather than DefaultValue.
        If Not (Node Is Nothing) Then
            Return Node.InnerText
        Else
            Return DefaultValue
        End If
    End Function

    ' ***************************************************
    ' NAME              : XMLGetNodeValueDate
    ' INPUT             : Same as for XMLGetNodeValue
    ' OUTPUT            : Like XMLVGetNodeValue except returns the value as a
    '                     date rather than a string if conversion possible,
    ' ***************************************************
    Public Function XMLGetNodeValueDate(ByVal ParentNode As System.Xml.XmlNode, _
            ByVal NodeName As String, Optional ByVal DefaultValue As String = "") As Date

        Dim s As String
        s = XMLGetNodeValue(ParentNode, NodeName, DefaultValue)
        If IsDate(s) Then
            ' DateValue keeps only the date part, and IsDate/DateValue parse using the current
            ' culture.
            Return DateValue(s)
        Else
            ' A missing or unparsable value, including a DefaultValue that isn't a date, gives the
            ' default Date (1 January 0001).
            Return Nothing
        End If
    End Function
    ' ***************************************************
    ' NAME              : XMLAddValue
    ' INPUT             : Parent - node
    '                     ElementName - child of Parent to create
    '                     Value - string value to store as element innner.text
    ' NOTES             : More simple form of XMLAddElement
    ' ***************************************************
    Public Sub XMLAddValue(ByVal Parent As System.Xml.XmlNode, _
            ByVal ElementName As String, _
            ByVal Value As String)
        Dim El As System.Xml.XmlElement
        El = XMLAddElement(Parent, ElementName)
        El.InnerText = Value
    End Sub

    ' ***************************************************
    ' NAME              : XMLAddElement
    ' INPUT             : Parent - node
    '                     ElementName - child of Parent to create
    ' OUTPUT            : Returns created element node
    ' ***************************************************
    Public Function XMLAddElement(ByVal Parent As System.Xml.XmlNode, _
            ByVal ElementName As String) As System.Xml.XmlElement

        Dim El As System.Xml.XmlElement
        If TypeOf (Parent) Is System.Xml.XmlDocument Then
            ' If XmlDocument then in .Net v2, AppendChild is not allowed 
            ' you must use CreateElement:
            Dim Doc As System.Xml.XmlDocument = CType(Parent, System.Xml.XmlDocument)
            ' An XmlDocument holds only one root element, so calling this twice on the same
            ' document fails.
            El = Doc.AppendChild(Doc.CreateElement(ElementName))
        Else
            ' Parent must already belong to a document, because its OwnerDocument creates the
            ' element.
            El = Parent.AppendChild(Parent.OwnerDocument.CreateElement(ElementName))
        End If
        Return El
    End Function

    Public Function FixLineBreaks(ByVal text As String) As String
        ' Order matters: CRLF pairs become LF first so each pair stays one break, then lone CR
        ' become LF, then every LF becomes CRLF. For example, "a" CRLF "b" CR "c" LF "d" becomes
        ' three CRLF breaks.
        If InStr(text, vbCr) > 0 Or InStr(text, vbLf) > 0 Then
            text = Replace(text, vbCrLf, vbLf)
            text = Replace(text, vbCr, vbLf)
            text = Replace(text, vbLf, vbCrLf)
        End If
        Return text
    End Function
    ' tenths  1/10 of a second
    Public Sub Wait(ByVal tenths As Integer)
        Dim i As Integer
        ' Zero or negative returns at once. Each tenth is ten 10 ms sleeps with pending messages
        ' handled between them, so the real pause can run longer.
        If tenths <= 0 Then Exit Sub
        Do
            For i = 1 To 10
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)
            Next
            tenths -= 1
        Loop Until tenths <= 0
    End Sub

    Function GetOpenFilename(ByVal Filter As String) As String

        If IsPocketPC() Then
            Dim ofd As OpenFileDialog = New OpenFileDialog()
            ofd.Filter = Filter
            If ofd.ShowDialog() = DialogResult.OK Then Return ofd.FileName()
        Else
            Dim sfd As New SmartphoneFileDialog
            sfd.Filter = Filter
            If sfd.ShowDialog() = DialogResult.OK Then Return sfd.FileName
        End If
        ' An empty string means the dialog was cancelled.
        Return ""
    End Function
    Function GetSaveFilename(ByVal Filter As String, ByVal FileExtension As String, ByVal DefaultName As String) As String

        If IsPocketPC() Then
            Dim ofd As SaveFileDialog = New SaveFileDialog()
            ofd.Filter = Filter
            ofd.FileName = DefaultName
            If ofd.ShowDialog() = DialogResult.OK Then Return ofd.FileName()
        Else
            Dim sfd As New SmartphoneFileDialog
            Dim fn As String
            sfd.Filter = Filter
            sfd.SaveMode = True
            sfd.txtFilename.Text = DefaultName
            If sfd.ShowDialog() = DialogResult.OK Then
                fn = sfd.FileName
                ' The extension is added only on the smartphone path. FileExtension must include
                ' the dot, as Path.GetExtension returns ".txt", and the comparison is
                ' case-sensitive: "notes" gives "notes.txt", but "notes.TXT" gives
                ' "notes.TXT.txt".
                If Path.GetExtension(fn) <> FileExtension Then
                    fn &= FileExtension
                End If
                Return fn
            End If
        End If
        ' An empty string means the dialog was cancelled.
        Return ""
    End Function


    Public Declare Function GetFocus Lib "coredll" () As IntPtr
    Public Declare Function GetWindowLong Lib "coredll" (ByVal hWnd As IntPtr, ByVal idx As Integer) As Integer
    Public Declare Sub SetWindowLong Lib "coredll" (ByVal hWnd As IntPtr, ByVal idx As Integer, ByVal value As Integer)
    Public ReadOnly EM_SETEXTENDEDSTYLE As Integer = 224
    Public ReadOnly ES_EX_FOCUSBORDERDISABLED As IntPtr = New IntPtr(2) '0x02 // Suppress the focus border rectangle drawing on the edit control
    Public ReadOnly GWL_STYLE As Integer = -16
    Public ReadOnly WS_BORDER As Integer = &H800000

End Module
