''' <summary>
''' The jobs of shared/JOBS.md, through Form1 as the program makes it, with the Twitch.tv stand-in.
''' run.sh starts the test runner from its copy in this folder, so the program's data/, thumbs/
''' and settings.ini are here, and a restart starts that runner, which only prints its usage.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Each form a test opens is kept here so that Dispose can release every one, including forms
    ''' that are only used inside an assertion, such as Rows(Open()).
    ''' </summary>
    Private ReadOnly openForms As New List(Of Form1)

    ''' <summary>
    ''' Each test starts with empty data and thumbs folders and with no settings.ini or viewed file.
    ''' "https:" is the folder tree the View test writes its script into.
    ''' </summary>
    Public Sub New()
        For Each folder As String In {"data", "thumbs", "https:"}
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
        File.Delete("settings.ini")
        File.Delete("viewed")
        Directory.CreateDirectory("data")
        Directory.CreateDirectory("thumbs")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form1 In openForms
            form.Dispose()
        Next
    End Sub

    ''' <summary>Saves the language, when given, and lists the channels as Add leaves them.</summary>
    Private Sub Setup(ByVal language As String, ByVal ParamArray channels As String())
        ' WriteAllText replaces any earlier settings, so a second Setup call in the same test
        ' switches the language and leaves the channel files alone.
        If language IsNot Nothing Then File.WriteAllText("settings.ini", "[MAIN]" & vbLf & "Language=" & language & vbLf)
        For Each name As String In channels
            ' The 8x8 picture is narrower than the 150-pixel logo that Add downloads, so a test
            ' can tell from the width whether a picture was written again.
            File.WriteAllText("data/" & name & ".txt", name & " https://www.twitch.tv/" & name)
            Using picture As New Bitmap(8, 8)
                picture.Save("thumbs/" & name & ".jpg", Imaging.ImageFormat.Jpeg)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Show returns once the form has loaded, so the test can read its list and labels straight
    ''' away.
    ''' </summary>
    Private Function Open() As Form1
        Dim form As New Form1
        openForms.Add(form)
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Only the second column's text is read, which is the one Row builds.
    ''' </summary>
    Private Shared Function Rows(ByVal form As Form1) As String()
        Return form.ListView1.Items.Cast(Of ListViewItem).Select(Function(item) item.SubItems(1).Text).ToArray()
    End Function

    Private Shared Function Row(ByVal name As String, ByVal status As String) As String
        Return name & " - " & status & vbNewLine & "https://www.twitch.tv/" & name
    End Function

    ''' <summary>The title, the menus, the column headers and the box's prompt.</summary>
    Private Shared Function Texts(ByVal form As Form1) As String()
        ' The order of these texts matches the expected arrays in the language test.
        Return {form.Text, form.FileToolStripMenuItem.Text, form.ExitToolStripMenuItem.Text, form.LanguageToolStripMenuItem.Text,
                form.RefreshToolStripMenuItem.Text, form.ListView1.Columns(0).Text, form.ListView1.Columns(1).Text, form.ComboBox1.Text}
    End Function

    ''' <summary>
    ''' Setting the focus first means the row is already the focused item when its selection
    ''' changes.
    ''' </summary>
    Private Shared Sub Pick(ByVal form As Form1, ByVal index As Integer)
        form.ListView1.Items(index).Focused = True
        form.ListView1.Items(index).Selected = True
    End Sub

    ''' <summary>Clicks Add and gives the caption of the message box it shows, closing it.</summary>
    Private Shared Function AddAndCloseMessage(ByVal form As Form1) As String
        ' caption stays Nothing when no other form opens during the click, which is how the tests
        ' see that Add showed no message.
        Dim caption As String = Nothing
        ' A message box is modal, so PerformClick does not return until it closes. The timer's
        ' ticks still run inside the box's message loop and close it.
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       ' Any open window that is not a Form1 is taken as the
                                       ' message.
                                       Dim message As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(open) Not TypeOf open Is Form1)
                                       If message Is Nothing Then Return
                                       caption = message.Text
                                       message.Close()
                                   End Sub
            timer.Start()
            form.Button1.PerformClick()
        End Using
        Return caption
    End Function

    <Fact>
    Public Sub StartListsTheChannelsSortedWithTheirStatus()
        ' The channels are created out of name order, so the expected order shows that the list is
        ' sorted by name.
        Setup("EN", "charlie", "bravo", "alpha")
        Dim form As Form1 = Open()
        Assert.Equal({Row("alpha", "Online"), Row("bravo", "Offline"), Row("charlie", "Online")}, Rows(form))
        Assert.Equal(3, form.images.Images.Count)
        ' No row is selected yet, so the place shown is 0 out of the 3 rows.
        Assert.Equal("0 / 3", form.Label1.Text)
        ' A channel whose page can't be read, here in the first file read, is left out, and only it.
        File.WriteAllText(Directory.GetFiles("data")(0), "zulu https://www.twitch.tv/zulu")
        ' zulu gets a picture, so the only thing that can fail for it is its page.
        File.Copy("thumbs/alpha.jpg", "thumbs/zulu.jpg")
        Assert.Equal(2, Open().ListView1.Items.Count)
    End Sub

    <Fact>
    Public Sub StartWithNoLanguageSavedIsEnglishWithNoStatus()
        ' With no settings.ini, the headers are in English and the status text is empty.
        Setup(Nothing, "alpha")
        Dim form As Form1 = Open()
        Assert.Equal({"Preview", "URL"}, {form.ListView1.Columns(0).Text, form.ListView1.Columns(1).Text})
        Assert.Equal({Row("alpha", "")}, Rows(form))
    End Sub

    <Fact>
    Public Sub AddSavesTheChannelsPictureAndFileAndRestartsWithItsRow()
        Setup("EN")
        Dim form As Form1 = Open()
        form.ComboBox1.Text = "https://www.twitch.tv/bravo"
        form.Button1.PerformClick()
        ' Add closes the form for the restart, so the new row is checked in a freshly opened form.
        Assert.True(form.IsDisposed)
        Assert.Equal("bravo https://www.twitch.tv/bravo", File.ReadAllText("data/bravo.txt"))
        Using picture As Image = Image.FromFile("thumbs/bravo.jpg")
            ' A width of 150 matches the logo served at the page's og:image address, so the saved
            ' file is the downloaded picture.
            Assert.Equal(150, picture.Width)
        End Using
        Assert.Equal({Row("bravo", "Offline")}, Rows(Open()))
        ' What follows the name is no part of it; the prompt names none; an unknown channel is told.
        form = Open()
        form.ComboBox1.Text = "https://www.twitch.tv/charlie/?referrer=raid"
        Assert.Null(AddAndCloseMessage(form))
        Assert.Equal("charlie https://www.twitch.tv/charlie", File.ReadAllText("data/charlie.txt"))
        Assert.Null(AddAndCloseMessage(Open()))
        form = Open()
        form.ComboBox1.Text = "https://www.twitch.tv/zulu"
        ' zulu is not in the channels list, so its page is answered 404 and Add shows a message.
        Assert.NotNull(AddAndCloseMessage(form))
        ' Only bravo and charlie were saved.
        Assert.Equal(2, Directory.GetFiles("data").Length)
    End Sub

    <Fact>
    Public Sub AddingAListedChannelAgainTellsSoInTheLanguageAndWritesNothing()
        Setup("EN", "alpha")
        Dim form As Form1 = Open()
        form.ComboBox1.Text = "https://www.twitch.tv/alpha"
        ' The caption is the program's title in the saved language.
        Assert.Equal("Twitch.tv Organizer", AddAndCloseMessage(form))
        Setup("FR")
        form = Open()
        form.ComboBox1.Text = "https://www.twitch.tv/alpha"
        Assert.Equal("Twitch.tv Organisateur", AddAndCloseMessage(form))
        ' The text and the 8-pixel picture are the ones Setup wrote, so the second Add rewrote
        ' neither file.
        Assert.Equal("alpha https://www.twitch.tv/alpha", File.ReadAllText("data/alpha.txt"))
        Using picture As Image = Image.FromFile("thumbs/alpha.jpg")
            Assert.Equal(8, picture.Width)
        End Using
    End Sub

    <Fact>
    Public Sub RemoveDeletesTheSelectedChannelsFilesOnly()
        Setup("EN", "alpha", "bravo")
        Dim form As Form1 = Open()
        ' With no row selected, Remove still closes the form, but no file goes.
        form.Button2.PerformClick()
        Assert.True(form.IsDisposed)
        Assert.Equal(2, Directory.GetFiles("data").Length)
        form = Open()
        ' Index 1 is bravo, because the rows are sorted by name.
        Pick(form, 1)
        form.Button2.PerformClick()
        Assert.False(File.Exists("data/bravo.txt") OrElse File.Exists("thumbs/bravo.jpg"))
        Assert.True(File.Exists("data/alpha.txt") AndAlso File.Exists("thumbs/alpha.jpg"))
    End Sub

    <Fact>
    Public Sub ViewHandsTheSelectedLinkOn()
        ' With no row there is nothing to view.
        Open().Button3.PerformClick()
        ' Mono runs the link as a program path under the working folder before it looks for a
        ' browser: a script there records that it was run.
        Setup("EN", "alpha", "bravo")
        Directory.CreateDirectory("https:/www.twitch.tv")
        ' The script writes its own path ($0) into viewed, and that path holds the link.
        File.WriteAllText("https:/www.twitch.tv/bravo", "#!/bin/sh" & vbLf & "echo ""$0"" > viewed" & vbLf)
        ' The test waits for chmod so that the script is executable before the click.
        Process.Start(New ProcessStartInfo("chmod", "+x https:/www.twitch.tv/bravo") With {.UseShellExecute = False}).WaitForExit()
        Dim form As Form1 = Open()
        Pick(form, 1)
        form.Button3.PerformClick()
        ' The test polls every 100 ms until viewed has content, and gives up after 51 sleeps,
        ' about five seconds. If the script never ran, the Contains check fails.
        Dim waited As Integer = 0
        Do Until File.Exists("viewed") AndAlso New FileInfo("viewed").Length > 0 OrElse waited > 50
            Threading.Thread.Sleep(100)
            waited += 1
        Loop
        Assert.Contains("www.twitch.tv/bravo", File.ReadAllText("viewed"))
    End Sub

    <Fact>
    Public Sub SelectingARowShowsItsLinkAndPlace()
        Setup("EN", "alpha", "bravo")
        Dim form As Form1 = Open()
        Pick(form, 1)
        Assert.Equal("https://www.twitch.tv/bravo", form.TextBox1.Text)
        ' The place counts from 1, so index 1 shows as 2 of 2.
        Assert.Equal("2 / 2", form.Label1.Text)
    End Sub

    <Fact>
    Public Sub ClickingTheBoxPastesOnlyATwitchLink()
        Dim form As Form1 = Open()
        ' OnMouseUp is protected, so reflection calls it on the box directly, as a left click at
        ' (5, 5) would.
        Dim click As MethodInfo = GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic)
        Clipboard.SetText("https://example.com/alpha")
        click.Invoke(form.ComboBox1, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        ' Text that is not a Twitch link leaves the prompt in the box.
        Assert.Equal("ENTER / PASTE Twitch.tv LINK HERE", form.ComboBox1.Text)
        Clipboard.SetText("https://www.twitch.tv/alpha")
        click.Invoke(form.ComboBox1, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        Assert.Equal("https://www.twitch.tv/alpha", form.ComboBox1.Text)
    End Sub

    <Fact>
    Public Sub LanguageChangesTheTextsAtOnceAndIsReadBackAtStart()
        Setup(Nothing, "alpha")
        Dim form As Form1 = Open()
        ' The French texts apply without a restart, and the choice is saved for the next Open to
        ' read back.
        form.FrancaisToolStripMenuItem.PerformClick()
        Assert.Equal({"Organisateur Twitch.tv", "Ficher", "Quitter", "Langue", "Rafraichir", "Apercu", "Informations", "ENTREZ / COLLER LIEN Twitch.tv ICI"}, Texts(form))
        form = Open()
        Assert.Equal({"Ficher", "Apercu", "ENTREZ / COLLER LIEN Twitch.tv ICI"}, {form.FileToolStripMenuItem.Text, form.ListView1.Columns(0).Text, form.ComboBox1.Text})
        Assert.Equal({Row("alpha", "En-ligne")}, Rows(form))
        form.EnglishToolStripMenuItem.PerformClick()
        Assert.Equal({"Twitch.tv Organizer", "File", "Exit", "Language", "Refresh", "Preview", "URL", "ENTER / PASTE Twitch.tv LINK HERE"}, Texts(form))
        ' The new form shows English statuses, so switching back was saved as well.
        Assert.Equal({Row("alpha", "Online")}, Rows(Open()))
    End Sub

    <Fact>
    Public Sub RefreshClosesTheWindowForTheRestart()
        Dim form As Form1 = Open()
        form.RefreshToolStripMenuItem.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Dim form As Form1 = Open()
        form.ExitToolStripMenuItem.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ColumnWidthsStayFixed()
        ' What the list's header does while a divider is dragged.
        Dim dragging As New ColumnWidthChangingEventArgs(1, 300)
        ' OnColumnWidthChanging is protected, so reflection raises it for column 1 being dragged
        ' to 300 pixels. The form's handler has to set Cancel.
        GetType(ListView).GetMethod("OnColumnWidthChanging", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Open().ListView1, {dragging})
        Assert.True(dragging.Cancel)
    End Sub
End Class
