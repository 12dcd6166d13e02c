' Looks up a single employee in the Northwind database and copies the form's field values into a
' new Word document. The search handler builds a parameterized SELECT from whichever of the four
' text boxes are filled. It runs that query once to count matches and again to load the one match
' back into the same boxes. The two display handlers start a visible Word instance from a template
' in the configured templates folder. They fill it by XML node or by bookmark name from the
' current text box contents, so typed values can be sent to Word without a search.
Imports Office = Microsoft.Office.Core
Imports Word = Microsoft.Office.Interop.Word
Imports System.Data.OleDb
Imports System.Math

Partial Public Class SelectRecords

    ''' <summary>
    ''' STAThread gives the main thread the single-threaded apartment that Windows Forms needs and
    ''' that the Word COM calls in the button handlers run on. Application.Run shows the form and
    ''' keeps its message loop going until the form closes.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New SelectRecords)
    End Sub
    Friend WithEvents ThisDocument As Word.Document
    Friend WithEvents ThisApplication As Word.Application

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The button is created inside InitializeComponent, so its handler can only be attached
        ' after that call.
        AddHandler btnDisplaywithBookmarks.Click, AddressOf btnDisplaywithBookmarks_Click
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim objCmd As OleDb.OleDbCommand
        Dim objReader As OleDb.OleDbDataReader
        Dim strConn As String
        Dim sqlStr As String
        Dim objConnect As OleDb.OleDbConnection
        Dim count As Integer

        sqlStr = ""
        count = 0

        sqlStr = "SELECT Employees.EmployeeID, Employees.FirstName, Employees.LastName, Employees.Title FROM Employees WHERE "
        strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
            ConfigurationManager.AppSettings("NorthwindDatabase") & ";"

        objConnect = New OleDb.OleDbConnection(strConn)

        ' The base query ends in WHERE, and BuildSearchString appends one Like condition per
        ' filled text box. For example, a last name alone gives "... WHERE  (((Employees.LastName)
        ' Like ?))".
        sqlStr = BuildSearchString(sqlStr)

        objConnect.Open()
        objCmd = New OleDb.OleDbCommand(sqlStr, objConnect)
        ' Parameters are positional, so add them in the order BuildSearchString uses.
        If Not Me.txtEmployeeID.Text = "" Then objCmd.Parameters.AddWithValue("?", Me.txtEmployeeID.Text)
        If Not Me.txtFirstName.Text = "" Then objCmd.Parameters.AddWithValue("?", Me.txtFirstName.Text)
        If Not Me.txtLastName.Text = "" Then objCmd.Parameters.AddWithValue("?", Me.txtLastName.Text)
        If Not Me.txtTitle.Text = "" Then objCmd.Parameters.AddWithValue("?", Me.txtTitle.Text)
        ' Make sure that user entered at least one search criterion.
        If txtEmployeeID.Text = "" And _
            txtFirstName.Text = "" And txtLastName.Text = "" And _
            txtTitle.Text = "" Then
            MsgBox("You must use at least one search criteria.")
            ' The connection was opened before this check, so it is closed on this exit. The
            ' command text built for this case ends in "WHERE )" and is never executed.
            objConnect.Close()
            Exit Sub
        Else
            objReader = objCmd.ExecuteReader()
        End If

        ' The reader gives no row count up front, so every row is read just to count it. A count
        ' of zero falls through to the second run, which then reports no matches.
        Do While (objReader.Read())
            count = count + 1
        Loop

        ' If there is more than one match for the criteria, tell the user to
        ' make the criteria more specific. Option could have been given to
        ' display all matches, but then we would have to build a data input form
        ' that would accommodate as many rows as needed.
        If count > 1 Then
            MsgBox("The criteria matched more than one record. " & _
                "Please refine your search and try again.")
            objReader.Close()
            objCmd.Dispose()
            objConnect.Close()
            Exit Sub
        End If

        ' Counting used up the forward-only reader, so it is closed and the same command, with the
        ' same parameters, runs again to read the single match.
        objReader.Close()
        objReader = objCmd.ExecuteReader()

        If objReader.HasRows Then
            ' Display the results.
            Do While objReader.Read()
                ' Writing the match back replaces what the user typed, so the boxes then hold the
                ' full record that the display buttons copy into Word.
                txtEmployeeID.Text = objReader("EmployeeID")
                txtFirstName.Text = objReader("FirstName")
                txtLastName.Text = objReader("LastName")
                txtTitle.Text = objReader("Title")
            Loop
        Else
            MsgBox("There were no matches. Please try again.")
        End If

        objReader.Close()
        objCmd.Dispose()
        objConnect.Close()

    End Sub


    ''' <summary>
    ''' Each filled text box adds a "(column) Like ?" term, joined by AND, in the fixed order
    ''' EmployeeID, FirstName, LastName, Title, which the parameter order in btnSearch_Click must
    ''' match. The first term opens an extra parenthesis that the final ")" closes, so FirstName and
    ''' Title alone give " (((Employees.FirstName) Like ?) AND  ((Employees.Title) Like ?))". The
    ''' where flag records whether a term has already been written and so picks the leading form or
    ''' the AND form. Because Like is used, any wildcard characters typed are passed to the provider
    ''' as pattern characters.
    ''' </summary>
    Private Function BuildSearchString(ByVal sqlStr As String) As String

        Dim where As Boolean = False

        If Not Me.txtEmployeeID.Text = "" Then
            sqlStr = sqlStr & " (((Employees.EmployeeID) Like ?)"
            where = True
        End If

        If Not Me.txtFirstName.Text = "" Then
            If where = True Then
                sqlStr = sqlStr & " AND "
                sqlStr = sqlStr & " ((Employees.FirstName) Like ?)"
            Else
                sqlStr = sqlStr & " (((Employees.FirstName) Like ?)"
                where = True
            End If
        End If

        If Not Me.txtLastName.Text = "" Then
            If where = True Then
                sqlStr = sqlStr & " AND "
                sqlStr = sqlStr & " ((Employees.LastName) Like ?)"
            Else
                sqlStr = sqlStr & " (((Employees.LastName) Like ?)"
                where = True
            End If
        End If

        If Not Me.txtTitle.Text = "" Then
            If where = True Then
                sqlStr = sqlStr & " AND "
                sqlStr = sqlStr & " ((Employees.Title) Like ?)"
            Else
                ' Title is the last term, so where is not set here.
                sqlStr = sqlStr & " (((Employees.Title) Like ?)"
            End If
        End If

        ' Closes the parenthesis opened by the first term; with no terms this leaves a lone ")".
        sqlStr = sqlStr & ")"

        Return sqlStr

    End Function

    ''' <summary>
    ''' Clears all four criteria boxes, which are also the fields the display buttons copy into
    ''' Word.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnReset.Click

        Me.txtEmployeeID.Clear()
        Me.txtFirstName.Clear()
        Me.txtLastName.Clear()
        Me.txtTitle.Clear()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnClose.Click

        ' This form is the one passed to Application.Run in Main, so closing it ends the message
        ' loop and the program.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Walks the document's XML nodes from 1 to Count, matching each by base name and replacing its
    ''' text with the date or a text box value. A node with any other name only raises a message box
    ''' and is left unchanged.
    ''' </summary>
    Private Sub btnDisplaywithXML_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnDisplaywithXML.Click

        Dim objWordApp As New Word.Application
        Dim objWordDoc As Word.Document
        Dim nNodes As Int32

        objWordApp.Visible = True

        Dim templatePath As String = IO.Path.Combine( _
            ConfigurationManager.AppSettings("TemplatesFolder"), "PopulateAWordDocumentXML.dot")

        objWordDoc = objWordApp.Documents.Add(templatePath)

        With objWordDoc
            For nNodes = 1 To objWordDoc.XMLNodes.Count
                Dim tagName As String = objWordDoc.XMLNodes.Item(nNodes).BaseName
                If tagName = "Date" Then
                    ' Format with "d" gives the short date pattern of the current culture.
                    objWordDoc.XMLNodes.Item(nNodes).Text = _
                        Format(Now(), "d")
                ElseIf tagName = "EmployeeID" Then
                    objWordDoc.XMLNodes.Item(nNodes).Text = Me.txtEmployeeID.Text
                ElseIf tagName = "FirstName" Then
                    objWordDoc.XMLNodes.Item(nNodes).Text = Me.txtFirstName.Text
                ElseIf tagName = "LastName" Then
                    objWordDoc.XMLNodes.Item(nNodes).Text = Me.txtLastName.Text
                ElseIf tagName = "Title" Then
                    objWordDoc.XMLNodes.Item(nNodes).Text = Me.txtTitle.Text
                Else
                    MsgBox("You have an XML tag in the document that is not " & _
                    "mapped in the btnDisplay_Click event handler. Make " & _
                    "sure that you have accounted for all tags in your " & _
                    "procedure.")
                End If
            Next
        End With

        ' Only the references are dropped; Word is not quit, so its window stays open with the
        ' filled document.
        objWordDoc = Nothing
        objWordApp = Nothing

    End Sub

    ' Wired by the AddHandler in New, so it has no Handles clause.
    Private Sub btnDisplaywithBookmarks_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs)

        ' Same flow as the XML handler, but keyed on bookmark names and writing through each
        ' bookmark's Range.
        Dim objWordApp As New Word.Application
        Dim objWordDoc As Word.Document
        Dim nBkmks As Int32

        objWordApp.Visible = True

        Dim templatePath As String = IO.Path.Combine( _
            ConfigurationManager.AppSettings("TemplatesFolder"), "PopulateAWordDocument.dot")

        objWordDoc = objWordApp.Documents.Add(templatePath)

        ' Word deletes a bookmark whose range text is set, so the loop runs from the last one back
        ' and the index of each bookmark still to fill stays the same.
        For nBkmks = objWordDoc.Bookmarks.Count To 1 Step -1
            Dim bookmarkName As String = objWordDoc.Bookmarks.Item(nBkmks).Name
            If bookmarkName = "Date" Then
                objWordDoc.Bookmarks.Item(nBkmks).Range.Text = Format(Now(), "d")
            ElseIf bookmarkName = "EmployeeID" Then
                objWordDoc.Bookmarks.Item(nBkmks).Range.Text = Me.txtEmployeeID.Text
            ElseIf bookmarkName = "FirstName" Then
                objWordDoc.Bookmarks.Item(nBkmks).Range.Text = Me.txtFirstName.Text
            ElseIf bookmarkName = "LastName" Then
                objWordDoc.Bookmarks.Item(nBkmks).Range.Text = Me.txtLastName.Text
            ElseIf bookmarkName = "Title" Then
                objWordDoc.Bookmarks.Item(nBkmks).Range.Text = Me.txtTitle.Text
            Else
                MsgBox("You have a bookmark in the document that is not " & _
                "mapped in the btnDisplaywithBookmarks_Click event handler. Make " & _
                "sure that you have accounted for all bookmarks in your " & _
                "procedure.")
            End If
        Next

        objWordDoc = Nothing
        objWordApp = Nothing

    End Sub

End Class
