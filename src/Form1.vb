' Keeps a list of Twitch channels. Each channel is stored beside the program as a thumbnail in
' thumbs\<name>.jpg and a one-line text file in data\<name>.txt, and the list view is rebuilt from
' those files on every start. Adding a link downloads the channel page, pulls the og:image address
' out of it, saves that picture, writes the data file through load_url, then starts a new copy of
' the program and closes this one. Removing deletes both files and restarts the same way.
' RefreshList, run from Form1_Load, downloads each channel page again to label it online or
' offline. The interface language is the MAIN/Language value in settings.ini, read at load and
' written by the language menu items.
Imports System.IO
Imports System.Net
Imports System.Windows
Imports System.Text

Public Class Form1
    ''' <summary>
    ''' Shared by every row. A row is added with the current row count as its image index, right
    ''' after its picture is added here, so pictures and rows must be added and removed together and
    ''' in the same order.
    ''' </summary>
    Public images As New ImageList
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A page or picture that can't be fetched is told in a message, with no restart.
        On Error GoTo AddFailed
        ' TextBox1 shows the link being added. The ComboBox item lasts only until the restart at
        ' the end.
        TextBox1.Text = ComboBox1.Text

        ComboBox1.Items.Add(ComboBox1.Text)

        Dim streamName As String
        ' Mid is 1-based, and asking for Len characters simply returns the rest of the string. So
        ' a link ending in ".tv/foo" gives "foo". A "/", "?" or "#" after the name ends it, and
        ' with no name, as when ".tv/" is absent, there is nothing to add.
        For i = 1 To Len(TextBox1.Text)
            If Mid(TextBox1.Text, i, 4) = ".tv/" Then
                streamName = Mid(TextBox1.Text, i + 4, Len(TextBox1.Text))
                Exit For
            End If
        Next
        ' Appending "" turns an unset streamName (Nothing) into an empty string before Split.
        streamName = (streamName & "").Split("/"c, "?"c, "#"c)(0)
        If streamName = "" Then Exit Sub

        Dim MyWebClient As New WebClient
        ' This is a blocking download of the channel page's HTML. A network error jumps to
        ' AddFailed.
        Dim strContent As String = MyWebClient.DownloadString("https://www.twitch.tv/" & streamName)

        Dim A As Integer
        Dim B As Integer
        For A = 1 To Len(strContent)
            If Mid(strContent, A, 8) = "og:image" Then
                ' The 19 is 8 for "og:image" plus 11 for the quote, space, content= and opening
                ' quote that follow it. So A lands on the first character of the address when the
                ' tag is written that way. If "og:image" is absent, A ends one past the end and
                ' logo_url comes out empty.
                A = A + 19
                Exit For
            End If
        Next

        ' B stops on the closing quote. If A is 100 and the quote is at 140, logo_url is the 40
        ' characters from 100 to 139, with no quote.
        For B = A To Len(strContent)
            If Mid(strContent, B, 1) = ControlChars.Quote Then
                Exit For
            End If
        Next

        Dim logo_url As String = Mid(strContent, A, B - A)

        ' TextBox2 receives the whole page HTML.
        TextBox2.Text = strContent

        ' An existing thumbnail marks the channel as already listed. The Exit menu text, set by
        ' Form1_Load and the language items, picks the message language. Any other text shows no
        ' message.
        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\thumbs\" & streamName & ".jpg") = True Then
            If ExitToolStripMenuItem.Text = "Exit" Then
                MsgBox("You already have this Twitch.tv user in your list.", vbOKOnly, "Twitch.tv Organizer")
            ElseIf ExitToolStripMenuItem.Text = "Quitter" Then
                MsgBox("Vous avez deja cette Twitch.tv utilisateur dans votre liste.", vbOKOnly, "Twitch.tv Organisateur")

            End If
        Else
            ' The picture is saved first because load_url opens this very file to add it to
            ' images.
            My.Computer.Network.DownloadFile(logo_url, Application.StartupPath & "\thumbs\" & streamName & ".jpg")
            load_url("https://www.twitch.tv/" & streamName, streamName, TextBox2.Text)


        End If
        ' This runs on both paths. The new copy rebuilds the list from the files, and Exit Sub
        ' keeps a normal run out of AddFailed.
        Process.Start(Application.ExecutablePath)
        Me.Visible = False
        Me.Close()
        Exit Sub
AddFailed:
        ' The form stays open here with no restart.
        MsgBox(Err.Description)
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Errors are ignored line by line, so the restart below runs even when no row is selected.
        On Error Resume Next
        ' SubItems(2) is the third column, the plain channel URL. Index 0 is the empty image cell
        ' and 1 is the info text. The selected row is read, as Mono gives the first row the focus
        ' before any row is selected.
        Dim TextSelected As String = ListView1.SelectedItems(0).SubItems(2).Text
        ' The picture is removed at the same index as its row, and FocusedItem is read before the
        ' row goes.
        images.Images.RemoveAt(ListView1.FocusedItem.Index)
        ListView1.Items.RemoveAt(ListView1.FocusedItem.Index)

        Dim streamName As String
        For i = 1 To Len(TextSelected)
            If Mid(TextSelected, i, 4) = ".tv/" Then
                streamName = Mid(TextSelected, i + 4, Len(TextSelected))
                Exit For
            End If
        Next

        ' Both files go, so neither RefreshList nor the duplicate check in Button1 sees the
        ' channel after the restart.
        My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\thumbs\" & streamName & ".jpg")
        My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\data\" & streamName & ".txt")

        Process.Start(Application.ExecutablePath)
        Me.Visible = False
        Me.Close()
        Exit Sub
    End Sub
    Private Sub ListView1_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles ListView1.ColumnWidthChanging
        ' Columns stay at the widths set in Form1_Load. The first width, 100, matches the 100x100
        ' thumbnails.
        e.Cancel = True
    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strPath As String = My.Application.Info.DirectoryPath & "\settings.ini"
        Dim INI As New clsIni(strPath)

        ' An empty value, as on a first run, gets the English texts like "EN". Any other value
        ' keeps the designer texts and adds no columns.
        Dim language As String = INI.GetString("MAIN", "Language", "")

        ' The thumbnail size is set before any picture is added by RefreshList.
        images.ImageSize = New Size(100, 100)
        ListView1.SmallImageList = images
        ListView1.View = View.Details
        ListView1.FullRowSelect = True

        If language = "" Then

            FileToolStripMenuItem.Text = "File"
            ExitToolStripMenuItem.Text = "Exit"
            LanguageToolStripMenuItem.Text = "Language"

            Dim toolTip1 As New ToolTip()
            toolTip1.SetToolTip(Button1, "Add")
            toolTip1.SetToolTip(Button2, "Remove")
            toolTip1.SetToolTip(Button3, "View")
            ListView1.Columns.Add("Preview")
            ListView1.Columns(0).Width = 100
            ListView1.Columns.Add("URL")
            ListView1.Columns(1).Width = 550

            ComboBox1.Text = "ENTER / PASTE Twitch.tv LINK HERE"
        ElseIf language = "EN" Then

            FileToolStripMenuItem.Text = "File"
            ExitToolStripMenuItem.Text = "Exit"
            LanguageToolStripMenuItem.Text = "Language"

            Dim toolTip1 As New ToolTip()
            toolTip1.SetToolTip(Button1, "Add")
            toolTip1.SetToolTip(Button2, "Remove")
            toolTip1.SetToolTip(Button3, "View")
            ListView1.Columns.Add("Preview")
            ListView1.Columns(0).Width = 100
            ListView1.Columns.Add("URL")
            ListView1.Columns(1).Width = 550

            ComboBox1.Text = "ENTER / PASTE Twitch.tv LINK HERE"
        ElseIf language = "FR" Then
            FileToolStripMenuItem.Text = "Ficher"
            ExitToolStripMenuItem.Text = "Quitter"
            LanguageToolStripMenuItem.Text = "Langue"

            Dim toolTip1 As New ToolTip()
            toolTip1.SetToolTip(Button1, "Ajouter")
            toolTip1.SetToolTip(Button2, "Surpprimer")
            toolTip1.SetToolTip(Button3, "Visualiser")

            ListView1.Columns.Add("Apercu")
            ListView1.Columns(0).Width = 100
            ListView1.Columns.Add("Informations")
            ListView1.Columns(1).Width = 550

            ComboBox1.Text = "ENTREZ / COLLER LIEN Twitch.tv ICI"
        End If


        ' The form is shown and activated before RefreshList, whose page downloads block the UI
        ' thread.
        Me.Show()
        Me.Activate()

        RefreshList()
        ' Rows sort by the info column, which starts with the channel code, so they order by name.
        ' Each row keeps its ImageIndex, so pictures follow their rows.
        ListView1.ListViewItemSorter = New ListViewComparer(1, SortOrder.Ascending)
        ListView1.Sort()

        ' The label reads "0 / n" until a row is chosen, and SelectedIndexChanged then updates it.
        Label1.Text = "0 / " & ListView1.Items.Count

    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The selected row is read, as in Remove; with none selected there is nothing to view.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Dim TextSelected As String = ListView1.SelectedItems(0).SubItems(2).Text
        ' With the default browser argument, Process.Start hands the URL to the shell's handler.
        NavigateWebURL(TextSelected)
    End Sub
    ''' <summary>
    ''' A named browser gets the URL as its argument. If it can't be started, the shell handler is
    ''' used instead.
    ''' </summary>
    Private Sub NavigateWebURL(ByVal URL As String, Optional ByVal browser As String = "default")
        If browser <> "default" Then
            Try
                Process.Start(browser, URL)
            Catch ex As Exception
                Process.Start(URL)
            End Try
        Else
            Process.Start(URL)
        End If
    End Sub
    Private Sub addImage(ByVal strFile)
        ' strFile is untyped and converted with CStr. A missing file throws, and RefreshList
        ' catches that before a row is added.
        Dim fs As New System.IO.FileStream(CStr(strFile), System.IO.FileMode.Open)
        images.Images.Add(Image.FromStream(fs), Color.Transparent)
        fs.Close()
    End Sub
    ''' <summary>
    ''' Each data file holds one line, "code url". A file whose channel page or thumbnail can't be
    ''' read is left out with no message; the other files still load.
    ''' </summary>
    Private Sub RefreshList()
        Dim dataFolder As String = Application.StartupPath & "\data"

        ' Every file in data is read, in file system order. The final order comes from Sort in
        ' Form1_Load.
        Dim dataFiles As String() = System.IO.Directory.GetFiles(dataFolder)

        For Each foundFile As String In dataFiles
            Dim file As StreamReader = Nothing
            Try
                file = My.Computer.FileSystem.OpenTextFileReader(foundFile)
                Dim StringReader As String
                Dim lineText
                Do
                    lineText = file.ReadLine()

                    For i = 1 To Len(lineText)
                        If Mid(lineText, i, 1) = " " Then
                            Dim streamCode = Microsoft.VisualBasic.Left(lineText, i - 1)
                            ' This is one blocking page download per channel on the UI thread,
                            ' during Load. It comes before the picture and the row are added, so a
                            ' failed one adds neither.
                            Dim strContent As String = (New WebClient).DownloadString("https://www.twitch.tv/" & streamCode)
                            addImage(Application.StartupPath & "\thumbs\" & streamCode & ".jpg")

                            ' The count before the add is both the new row's index and the index
                            ' of the picture addImage just appended.
                            Dim tLength As Integer = ListView1.Items.Count
                            ListView1.Items.Add("", tLength)
                            Dim Title = Microsoft.VisualBasic.Right(lineText, Len(lineText) - i)

                            Dim strPath As String = My.Application.Info.DirectoryPath & "\settings.ini"
                            Dim INI As New clsIni(strPath)

                            ' The language setting is read again for each channel.
                            Dim language As String = INI.GetString("MAIN", "Language", "")

                            ' With the language empty, status stays Nothing, and the info text
                            ' ends in "foo - " with nothing after.
                            Dim status

                            If language = "EN" Then
                                status = "Offline"
                            End If

                            If language = "FR" Then
                                status = "Hors-ligne"
                            End If

                            ' "previews-ttv" anywhere in the page switches the label to online.
                            For A = 1 To Len(strContent)
                                If Mid(strContent, A, 12) = "previews-ttv" Then
                                    If language = "EN" Then
                                        status = "Online"
                                        Exit For
                                    End If

                                    If language = "FR" Then
                                        status = "En-ligne"
                                        Exit For
                                    End If
                                End If
                            Next

                            ' Column 1 is two lines, "code - status" and the URL. Column 2 is the
                            ' bare URL that View, Remove and the selection handler read.
                            ListView1.Items(tLength).SubItems.Add(streamCode & " - " & status & vbNewLine & "https://www.twitch.tv/" & streamCode)
                            ListView1.Items(tLength).SubItems.Add("https://www.twitch.tv/" & streamCode)
                            Exit For
                        End If
                    Next
                Loop Until StringReader Is Nothing
            Catch ex As Exception
            Finally
                ' The reader is closed even when a download or picture load throws, so the data
                ' file isn't left open.
                If file IsNot Nothing Then file.Close()
            End Try
        Next
    End Sub
    Private Sub load_url(ByVal strURL As String, ByVal strCode As String, ByVal strTitle As String)
        images.ImageSize = New Size(100, 100)

        Dim tLength As Integer = ListView1.Items.Count

        Dim fileName As String = Application.StartupPath & "\thumbs\" & strCode & ".jpg"
        ' The thumbnail saved by Button1 is added as the next picture, matching the row added
        ' below.
        Dim fs As New System.IO.FileStream(fileName, System.IO.FileMode.Open)
        images.Images.Add(Image.FromStream(fs), Color.Transparent)
        fs.Close()

        ' Append is True, so text is added to an existing file rather than replacing it. The line
        ' has the "code url" form that RefreshList splits.
        My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\data\" & strCode & ".txt", strCode & " " & "https://www.twitch.tv/" & strCode, True)

        ListView1.SmallImageList = images
        ListView1.Items.Add("", tLength)
        ' Unlike RefreshList, this row carries no status. Button1 restarts the program right
        ' after.
        ListView1.Items(tLength).SubItems.Add(strCode & vbNewLine & strURL)
        ListView1.Items(tLength).SubItems.Add("https://www.twitch.tv/" & strCode)
    End Sub
    Private Sub ComboBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyUp

    End Sub
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView1.SelectedIndexChanged
        On Error Resume Next
        ' Resume Next covers FocusedItem being Nothing. With the third of ten rows focused, the
        ' label reads "3 / 10".
        TextBox1.Text = ListView1.Items(ListView1.FocusedItem.Index).SubItems(2).Text
        Label1.Text = ListView1.FocusedItem.Index + 1 & " / " & ListView1.Items.Count
    End Sub
    ' Mono raises no MouseClick for a ComboBox; its MouseUp stands for the click there.
    Private Sub ComboBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox1.MouseClick, ComboBox1.MouseUp
        If Microsoft.VisualBasic.Left(Clipboard.GetText, 22) = "https://www.twitch.tv/" Then
            ComboBox1.Text = Clipboard.GetText
        Else
            Exit Sub
        End If
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Closing the main form ends the program.
        Me.Close()
    End Sub
    Private Sub EnglishToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnglishToolStripMenuItem.Click
        Dim strPath As String = My.Application.Info.DirectoryPath & "\settings.ini"
        Dim INI As New clsIni(strPath)

        ' The language choice is saved for the next start and applied to the menus, tooltips and
        ' headers now. Rows keep their status text in the old language until a refresh.
        INI.WriteString("MAIN", "Language", "EN")

        Me.Text = "Twitch.tv Organizer"
        FileToolStripMenuItem.Text = "File"
        ExitToolStripMenuItem.Text = "Exit"
        LanguageToolStripMenuItem.Text = "Language"
        RefreshToolStripMenuItem.Text = "Refresh"

        Dim toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Button1, "Add")
        toolTip1.SetToolTip(Button2, "Remove")
        toolTip1.SetToolTip(Button3, "View")
        ListView1.Columns(0).Text = "Preview"
        ListView1.Columns(1).Text = "URL"

        ComboBox1.Text = "ENTER / PASTE Twitch.tv LINK HERE"
    End Sub
    Private Sub FrancaisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrancaisToolStripMenuItem.Click
        Dim strPath As String = My.Application.Info.DirectoryPath & "\settings.ini"
        Dim INI As New clsIni(strPath)

        ' This is the French counterpart of the English handler. It also sets the title and
        ' Refresh texts, which Form1_Load doesn't.
        INI.WriteString("MAIN", "Language", "FR")

        Me.Text = "Organisateur Twitch.tv"
        FileToolStripMenuItem.Text = "Ficher"
        ExitToolStripMenuItem.Text = "Quitter"
        LanguageToolStripMenuItem.Text = "Langue"
        RefreshToolStripMenuItem.Text = "Rafraichir"

        Dim toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Button1, "Ajouter")
        toolTip1.SetToolTip(Button2, "Surpprimer")
        toolTip1.SetToolTip(Button3, "Visualiser")
        ListView1.Columns(0).Text = "Apercu"
        ListView1.Columns(1).Text = "Informations"

        ComboBox1.Text = "ENTREZ / COLLER LIEN Twitch.tv ICI"
    End Sub
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox("RalroNia 2001-2024" & vbNewLine & "http://www.ralronia.ca")
    End Sub
    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshToolStripMenuItem.Click
        ' Refresh restarts the program, which re-downloads every channel page to update its
        ' status.
        Process.Start(Application.ExecutablePath)
        Me.Visible = False
        Me.Close()
    End Sub
End Class
