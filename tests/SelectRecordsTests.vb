Imports System.Windows.Forms
Imports System.Xml
Imports Xunit

''' <summary>Drives the real SelectRecords form, from the folder that the program starts in.</summary>
Public Class SelectRecordsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test case, so every test starts with a
    ''' fresh form that Dispose releases afterwards.
    ''' </summary>
    Private ReadOnly form As New SelectRecords

    Public Sub New()
        ' Show runs no message loop of its own; the timers below can only tick while a modal
        ' message box, or Main's loop, is pumping messages.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Function Box(ByVal name As String) As TextBox
        ' Looks only among the form's top-level controls by name; an unknown name gives Nothing,
        ' and reading Text from it then throws.
        Return CType(form.Controls(name), TextBox)
    End Function

    Private Sub Fill(ByVal id As String, ByVal first As String, ByVal last As String, ByVal title As String)
        Box("txtEmployeeID").Text = id
        Box("txtFirstName").Text = first
        Box("txtLastName").Text = last
        Box("txtTitle").Text = title
    End Sub

    Private Function Boxes() As String()
        ' The order matches Fill's parameters, so expected arrays read as {id, first, last,
        ' title}.
        Return {Box("txtEmployeeID").Text, Box("txtFirstName").Text, Box("txtLastName").Text, Box("txtTitle").Text}
    End Function

    ' Clicks a button and returns the texts of the message boxes it showed, closing each one.
    ' The text is read from the field of Mono's message box form that holds it.
    Private Function Click(ByVal button As String) As List(Of String)
        Dim messages As New List(Of String)
        ' Each 50 ms tick runs on the UI thread while a message box is open modally, records its
        ' text and closes it, which lets PerformClick return instead of waiting for a user.
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick, Sub()
                                    ' ToList takes a copy first, because closing a form while
                                    ' enumerating the live OpenForms collection would change it.
                                    For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If open.GetType().Name = "MessageBoxForm" Then
                                            messages.Add(CStr(open.GetType().GetField("msgbox_text", _
                                                Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(open)))
                                            open.Close()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        CType(form.Controls(button), Button).PerformClick()
        ' Disposing stops the timer, so it cannot tick during a later test.
        closer.Dispose()
        Return messages
    End Function

    ' Clicks a Write button; returns the text of each paragraph of the document that Word is left with.
    Private Function Write(ByVal button As String, ByRef messages As List(Of String)) As String()
        ' The Word document prints its file path after each save; capturing standard output is how
        ' the test finds the saved file.
        Dim shown As New IO.StringWriter
        Dim out As IO.TextWriter = Console.Out
        Console.SetOut(shown)
        Try
            messages = Click(button)
        Finally
            ' Restored in Finally, so a failing click still leaves later tests writing to the real
            ' console.
            Console.SetOut(out)
        End Try
        Dim document As New XmlDocument
        ' The last printed line is the path of the latest save, which holds every change; for
        ' output "a.xml\nb.xml\n", Trim and Split give {"a.xml", "b.xml"}, so b.xml is loaded.
        document.Load(shown.ToString().Trim().Split(ControlChars.Lf).Last().Trim())
        ' local-name() matches paragraphs whatever their namespace prefix, and InnerText joins all
        ' runs, so a label "Employee ID: " and an inserted run "5" read as "Employee ID: 5".
        Return document.SelectNodes("//*[local-name()='p']").Cast(Of XmlNode).Select(Function(p) p.InnerText).ToArray()
    End Function

    Private Shared Function Paragraphs(ByVal id As String, ByVal first As String, ByVal last As String, ByVal title As String) As String()
        ' The date line uses the short date pattern of the current culture, taken when the
        ' expected array is built.
        Return {"Date: " & Format(Now(), "d"), "Employee ID: " & id, "First Name: " & first, "Last Name: " & last, "Title: " & title}
    End Function

    <Fact>
    Public Sub MainOpensTheFormAndCloseEndsTheProgram()
        ' The fixture's form is closed first, so OpenForms("SelectRecords") finds the one that
        ' Main opens.
        form.Close()
        Dim opened As Form = Nothing
        Dim clicker As New Timer With {.Interval = 50}
        AddHandler clicker.Tick, Sub()
                                     ' Stopping first makes the check run once, inside Main's
                                     ' message loop.
                                     clicker.Stop()
                                     opened = Application.OpenForms("SelectRecords")
                                     Assert.Equal(4, opened.Controls.OfType(Of TextBox).Count())
                                     Assert.Equal(5, opened.Controls.OfType(Of Button).Count())
                                     CType(opened.Controls("btnClose"), Button).PerformClick()
                                     ' If the close button did not end the form, ExitThread still
                                     ' ends Main's loop, so the test fails on IsDisposed instead
                                     ' of hanging.
                                     If Not opened.IsDisposed Then Application.ExitThread()
                                 End Sub
        clicker.Start()
        ' Main blocks until its message loop ends.
        SelectRecords.Main()
        Assert.Equal("SelectRecords", opened.Text)
        Assert.True(opened.IsDisposed)
    End Sub

    <Fact>
    Public Sub ResetFormClearsTheFourBoxes()
        Fill("5", "Steven", "Buchanan", "Sales Manager")
        Click("btnReset")
        Assert.Equal({"", "", "", ""}, Boxes())
    End Sub

    <Fact>
    Public Sub SearchFillsTheBoxesFromTheOneMatchingEmployee()
        Fill("5", "", "", "")
        ' No message box means the search matched exactly one row.
        Assert.Empty(Click("btnSearch"))
        Assert.Equal({"5", "Steven", "Buchanan", "Sales Manager"}, Boxes())
    End Sub

    <Theory>
    <InlineData("", "You must use at least one search criteria.")>
    <InlineData("Sales Representative", "The criteria matched more than one record. Please refine your search and try again.")>
    <InlineData("Nobody", "There were no matches. Please try again.")>
    Public Sub SearchWithoutOneMatchShowsItsMessageAndLeavesTheBoxes(ByVal title As String, ByVal message As String)
        ' Only the title is given, so an empty title leaves no criteria at all.
        Fill("", "", "", title)
        Assert.Equal({message}, Click("btnSearch"))
        Assert.Equal({"", "", "", title}, Boxes())
        ' The search leaves no file of the process open on the database.
        Assert.DoesNotContain(IO.Directory.GetFileSystemEntries("/proc/self/fd"), _
            Function(fd) ("" & Mono.Unix.UnixPath.TryReadLink(fd)).EndsWith("Northwind.db"))
    End Sub

    <Fact>
    Public Sub WriteWithXmlFillsTheTemplatesTags()
        Fill("", "steven", "", "Sales Manager")
        ' The criterion is lower case while the expected paragraphs carry "Steven", so the
        ' document is filled from the found record and not from the typed text.
        Click("btnSearch")
        Dim messages As List(Of String) = Nothing
        Assert.Equal(Paragraphs("5", "Steven", "Buchanan", "Sales Manager"), Write("btnDisplaywithXML", messages))
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub WriteWithBookmarksFillsTheTemplatesBookmarks()
        Fill("", "", "davolio", "")
        Click("btnSearch")
        Dim messages As List(Of String) = Nothing
        Assert.Equal(Paragraphs("1", "Nancy", "Davolio", "Sales Representative"), Write("btnDisplaywithBookmarks", messages))
        Assert.Empty(messages)
    End Sub

    <Theory>
    <InlineData("btnDisplaywithXML", "PopulateAWordDocumentXML.dot", "<ns0:Extra/>", "You have an XML tag")>
    <InlineData("btnDisplaywithBookmarks", "PopulateAWordDocument.dot", _
        "<aml:annotation aml:id=""9"" w:type=""Word.Bookmark.Start"" w:name=""Extra""/><aml:annotation aml:id=""9"" w:type=""Word.Bookmark.End""/>", _
        "You have a bookmark")>
    Public Sub AnUnmappedPlaceShowsItsMessageAndTheOthersAreFilled(ByVal button As String, ByVal template As String, _
        ByVal extra As String, ByVal messageStart As String)
        ' The templates' folder setting is relative, so a copy of the template with one more place
        ' in another current folder stands in for the shipped one.
        Dim shipped As String = Environment.CurrentDirectory
        ' A random name gives each test case its own empty folder.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        ' The shipped template is read before the switch; the new paragraph closes w:body, so it
        ' becomes the document's last paragraph.
        IO.File.WriteAllText(IO.Path.Combine(folder, template), IO.File.ReadAllText(template).Replace( _
            "</w:body>", "<w:p><w:r><w:t>Extra: </w:t></w:r>" & extra & "</w:p></w:body>"))
        Fill("9", "Anne", "Dodsworth", "Sales Representative")
        Dim messages As List(Of String) = Nothing
        Dim written As String()
        ' From here the form's relative template path resolves to the copy, and DocumentN.xml is
        ' also saved here, so Write loads it before the folder is deleted.
        Environment.CurrentDirectory = folder
        Try
            written = Write(button, messages)
        Finally
            Environment.CurrentDirectory = shipped
            IO.Directory.Delete(folder, True)
        End Try
        ' Single demands exactly one message box, the one for the extra place.
        Assert.StartsWith(messageStart, Assert.Single(messages))
        ' The unmapped place stays empty, so its paragraph keeps only its label.
        Assert.Equal(Paragraphs("9", "Anne", "Dodsworth", "Sales Representative").Concat({"Extra: "}), written)
    End Sub

End Class
