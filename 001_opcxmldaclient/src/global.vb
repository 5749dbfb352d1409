' Holds the client's shared state and helpers: the main form, the OPC XML-DA server proxy, the URL
' dialog, a clipboard list and the child-window registry. main creates the main form first, takes
' the first URL from the dialog's combo box and passes it to setServer. It then either logs the
' returned error or loads the branch tree, and finally runs the message loop. The helpers
' normalise text-box input, join and split item names on BranchSepChar, and copy values only when
' the source is not a "not set" marker. SubWindowCollection keeps each open child window in a
' fixed slot table and mirrors it as an item in a window menu.
Option Explicit On

Module [global]
    Public formMainI As formMain
    Public Srv As New OpcXmlDa
    Public MAX_ELEMENTS_RET As Integer = 200
    Public formURLdlg As New formURL
    Public subWinColl As SubWindowCollection
    Public itemsClipboard As New ArrayList

    ' strings cannot contain null bytes, and server asserts
    ' empty reply. Same for init strings should contain
    ' a byte, not ""
    Public LocaleID As String = "it"
    ''' <summary>
    ''' joinItemName inserts the whole string, but splitItemName splits only on its first character,
    ''' so it must stay one character long for the two to round-trip.
    ''' </summary>
    Public BranchSepChar As String = "."

    Public Const APPNAME As String = "OPC XML-DA Client"

    ' GLOBAL functions

    Dim _crHandleCounter As Integer
    ''' <summary>
    ''' The first call seeds the counter with a random value from 1 to 999999999, and every call
    ''' increments it before formatting; a counter of 42 returns "000000043".
    ''' </summary>
    Public Function getClientHandle() As String
        If _crHandleCounter = 0 Then
            Dim rnd As New Random
            _crHandleCounter = rnd.Next(999999999) + 1
        End If
        ' 999999999 wraps to 0 and returns "000000000", and the next call then picks a new random
        ' start.
        _crHandleCounter = (_crHandleCounter + 1) Mod 1000000000
        getClientHandle = _crHandleCounter.ToString.PadLeft(9, "0"c)
    End Function


    ''' <summary>
    ''' Fields are not zero-padded, so 09:05:03.007 yields "9:5:3.7".
    ''' </summary>
    Public Function timeToString(ByVal time As Date) As String
        timeToString = _
            time.Hour.ToString & ":" & time.Minute.ToString & ":" & _
            time.Second.ToString & "." & time.Millisecond.ToString
    End Function

    ''' <summary>
    ''' Returns "" on success or "url: message" on failure; the status bar is only updated on
    ''' success, and formMainI must already exist.
    ''' </summary>
    Public Function setServer(ByVal SrvUrl As String) As String
        Try
            Srv.Url = SrvUrl
        Catch e As System.Exception
            Return SrvUrl & ": " & e.Message
        End Try

        formMainI.SBPUrl.Text = Srv.Url
        Return ""
    End Function


    <STAThread()> _
    Public Sub main()
        formMainI = New formMain() ' capita qui perché usa subWinColl che deve 
        ' avere inizializzato il terzo parametro
        ' dove va attaccata la voce-finestra di menu
        Dim Url As String = CStr(formURLdlg.cbServiceUrl.Items(0))
        formURLdlg.cbServiceUrl.Text = Url
        Dim err As String = setServer(Url)
        If Not err = "" Then
            formMainI.addToLog(err)
        Else
            formMainI.refreshBranches()
        End If
        ' Blocks until the main form closes.
        Application.Run(formMainI)
    End Sub

    ' DATA CONVERT & HELPERS

    Public Function isntNothing(ByVal s As Object) As String
        If IsNothing(s) Then Return ""
        Return s.ToString
    End Function

    Public Function joinItemName(ByRef path As String, ByRef name As String) As String
        If path = "" Then Return name
        Return path + BranchSepChar + name
    End Function

    ''' <summary>
    ''' "a.b.c" gives name "c" and path "a.b"; "c" gives path "". The path is cut from the original
    ''' text, so earlier segments are kept exactly.
    ''' </summary>
    Public Sub splitItemName(ByVal ItemName As String, ByRef path As String, ByRef name As String)
        Dim p() As String = ItemName.Split(CChar(BranchSepChar))
        name = p(p.Length - 1)
        If p.Length > 1 Then
            path = ItemName.Substring(0, ItemName.Length - name.Length - 1)
        Else
            path = ""
        End If
    End Sub


    ''' <summary>
    ''' The text is replaced by its parsed form, so "3.6" becomes "4", and unparsable text is
    ''' replaced by defaultvalue.
    ''' </summary>
    Public Sub tb2Integer(ByRef tb As TextBox, ByVal defaultvalue As String)
        Try
            Dim I As Integer = CInt(tb.Text)
            tb.Text = I.ToString
        Catch
            tb.Text = defaultvalue
        End Try
    End Sub

    Public Sub tb2Single(ByRef tb As TextBox, ByVal defaultvalue As String)
        Try
            Dim i As Single = CSng(tb.Text)
            tb.Text = i.ToString
        Catch
            tb.Text = defaultvalue
        End Try
    End Sub

    ''' <summary>
    ''' Parses with the current culture and rewrites the value in round-trip "o" format.
    ''' </summary>
    Public Sub tb2Date(ByRef tb As TextBox, ByVal defaultvalue As String)
        Try
            Dim d As DateTime = CDate(tb.Text)
            tb.Text = d.ToString("o")
        Catch
            tb.Text = defaultvalue
        End Try
    End Sub


    'Copia il secondo parametro nel primo solo se è non null.
    'tra oggetti

    Public Sub copyIf(ByRef dest As Object, ByVal source As Object)
        If CType(source, String) = "" Then Exit Sub
        dest = source
    End Sub

    ''' <summary>
    ''' -1 is the "not set" marker for integers.
    ''' </summary>
    Public Sub copyIf2(ByRef dest As Integer, ByVal source As Integer)
        If source = -1 Then Exit Sub
        dest = source
    End Sub


    Public Sub copyIfcond(ByRef dest As Object, ByVal source As Object, _
        ByRef cond As Boolean)
        ' cond tells the caller whether dest was overwritten.
        cond = Not (CType(source, String) = "")
        If Not cond Then Exit Sub
        dest = source
    End Sub

    Public Sub copyIf2cond(ByRef dest As Integer, ByVal source As Integer, _
        ByRef cond As Boolean)
        cond = Not (source = -1)
        If Not cond Then Exit Sub
        dest = source
    End Sub

    Public Function Date2SecOfDay(ByVal d As Date) As Double
        ' 01:00:30.5 gives 3630.5.
        Return d.TimeOfDay.TotalSeconds
    End Function

    ''' <summary>
    ''' Each tracked window's Tag holds its slot index, which Remove and RefreshCaption read back,
    ''' so the Tag must not be reused elsewhere.
    ''' </summary>
    Public Class SubWindowCollection

        Private WithEvents baseWindowMenuItem As New MenuItem  ' unico campo non posseduto
        ' dopo il costruttore il menu viene eliminato.
        ' viene clonato per ottenere i menuitem delle
        ' finestre che compaiono nel menu Finestre.

        Private Structure _SubWindowCollection
            Dim windowMenuItem As MenuItem  'item di menu della sola voce di questa finestra
            Dim window As Form
            Dim valid As Boolean
        End Structure

        Private Const maxWins As Integer = 64
        ''' <summary>
        ''' Add never fills index maxWins, so at most 64 windows are tracked.
        ''' </summary>
        Private subWindows(maxWins) As _SubWindowCollection
        Private windowMenu As MenuItem ' menu padre che contiene le voci
        Private menuSeparator As MenuItem
        Private winsCount As Integer


        Private Sub baseWindowMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles baseWindowMenuItem.Click
            ' Every cloned item shares this handler, so the clicked window is found by its menu
            ' item.
            Dim i As Integer = Array.FindIndex(subWindows, Function(w) w.windowMenuItem Is sender)
            If i > -1 Then subWindows(i).window.Select()
        End Sub


        ''' <summary>
        ''' Takes the first free slot; when all 64 are in use, the window is silently left untracked
        ''' and its Tag stays unset.
        ''' </summary>
        Sub Add(ByVal window As Form)
            Dim i As Integer
            While subWindows(i).valid
                i += 1
                If i = maxWins Then Exit Sub
            End While
            subWindows(i).window = window
            ' The clone shares the base item's Click handler, which maps the sender back to its
            ' slot.
            subWindows(i).windowMenuItem = baseWindowMenuItem.CloneMenu
            subWindows(i).windowMenuItem.Text = window.Text
            windowMenu.MenuItems.Add(subWindows(i).windowMenuItem)
            window.Tag = i
            subWindows(i).valid = True
            winsCount += 1
            menuSeparator.Visible = True
        End Sub

        Sub Remove(ByVal window As Form)
            ' A window with no Tag was never added, so there is nothing to remove.
            If IsNothing(window.Tag) Then Exit Sub
            Dim i As Integer = CType(window.Tag, Integer)
            windowMenu.MenuItems.Remove(subWindows(i).windowMenuItem)
            subWindows(i).valid = False
            winsCount -= 1
            If winsCount = 0 Then
                menuSeparator.Visible = False
            End If
        End Sub

        Sub RefreshCaption(ByVal window As Form)
            If Not IsNothing(window.Tag) Then subWindows(CType(window.Tag, Integer)).windowMenuItem.Text = window.Text
        End Sub

        Sub CloseAll()
            Dim i As Integer = 0
            Do
                If subWindows(i).valid Then
                    subWindows(i).window.Close()
                    ' The Contains check keeps this from removing an item that is already gone
                    ' from the menu.
                    If windowMenu.MenuItems.Contains(subWindows(i).windowMenuItem) Then windowMenu.MenuItems.Remove(subWindows(i).windowMenuItem)
                    subWindows(i).valid = False
                End If
                i += 1
            Loop While i < maxWins
            winsCount = 0
            menuSeparator.Visible = False
        End Sub

        ''' <summary>
        ''' The separator is added hidden and is shown only while at least one window is listed.
        ''' </summary>
        Public Sub New(ByVal menu As MenuItem)
            windowMenu = menu
            menuSeparator = New MenuItem
            menuSeparator.Text = "-"
            menu.MenuItems.Add(menuSeparator)
            menuSeparator.Visible = False
        End Sub
    End Class


End Module
