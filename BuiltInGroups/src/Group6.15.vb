' Writes HTML help pages that document the generated Windows and data-access classes for one
' table, sending all text to the shared Response writer. Each page method follows the same order:
' HTMLHeader, the page body, then HTMLFooter, so the markup opened by the header is closed by the
' footer. The SqlDataAdapter page writes its whole body inline, while the ComboBox, ListBox,
' CheckedListBox and DataGrid pages hand their body to StandardControlsOverview. The _GetName
' functions return the relative output path for each page, built from the same names the page
' methods use. Every page method catches failures the same way: it writes the exception text into
' the output, then shows a message box in design mode or rethrows otherwise.
Imports System.Windows.Forms
Imports BuiltInGroupsExtension
Imports SqlDbSchema = Olymars.SqlDbScan

Partial Public Class Group6

#Region " How to use the SqlDataAdapterVB class "
    ''' <summary>
    ''' Builds the Visual Basic tutorial page for the table's generated SqlDataAdapter class: an
    ''' overview that links the stored procedures it relies on, then a three-step sample that fills
    ''' a DataGrid and pushes edits back through the adapter.
    ''' </summary>
    Public Sub HowToSqlDataAdapterVB(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            ' Tables that are flagged as ignored or that have no primary key get no page at all,
            ' and the exit happens before HTMLHeader, so not even an empty page is written.
            If Table.MustBeIgnored Then Exit Sub
            If Table.HasPrimaryKey = False Then Exit Sub

            ' Both names go into the emitted sample: the database name gives the assembly file
            ' name, and the table name gives the sample variable name.
            Dim DatabaseProperName As String = CommonClass.GetProperName(Application.Database, True)
            Dim TableProperName As String = CommonClass.GetProperName(Table.Name, True)

            ' The "../" prefix sets the page one folder below the documentation root, which
            ' matches the "../Tables/" and "../Stored_Procedures/" links written below.
            HTMLHeader(CommonClass.GetSqlDataAdapterClassName(Application, Source, Table, False), "Using the SqlDataAdapter class in Visual Basic .NET", "../")

            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				Overview")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">")
            ' The raw table name, not its proper name, is used both as the link text and as the
            ' file name of the table page.
            Response.WriteLine("					This class was generated for the [<a href=""../Tables/" & Table.Name & ".htm"">" & Table.Name & "</a>] table.")
            Response.WriteLine("					It is located in the")
            Response.WriteLine("					<span class=""FixedHighlight"">")
            ' The namespace comes from the "Olymars/SqlDataAdaptersNamespaceName" setting, which
            ' is the same key that is used later for the SqlDataAdapters import alias.
            Response.WriteLine("" & CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & "")
            Response.WriteLine("					</span>")
            Response.WriteLine("					namespace.<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					Please note that this class relies on the following underlying stored procedures:")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<ul>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							[<a href=""../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False) & ".htm"">" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False) & "</a>]")
            Response.WriteLine("						</li>")
            ' The update procedure is linked only when some column is not part of the key. For
            ' example, 1 key in 3 columns gives 1 < 3, so it is listed; 2 keys in 2 columns gives
            ' 2 < 2, so it is skipped. The insert, delete and select links are always written.
            If Table.PrimaryKeys.Count < Table.Columns.Count Then
                Response.WriteLine("						<li>")
                Response.WriteLine("							[<a href=""../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpUpdate, False) & ".htm"">" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpUpdate, False) & "</a>]")
                Response.WriteLine("						</li>")
            End If
            Response.WriteLine("						<li>")
            Response.WriteLine("							[<a href=""../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDelete, False) & ".htm"">" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDelete, False) & "</a>]")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							[<a href=""../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & ".htm"">" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "</a>]")
            Response.WriteLine("						</li>")
            Response.WriteLine("					</ul>")
            ' The three sibling pages are named from the raw table name, so they must be generated
            ' under exactly these file names for the links to resolve.
            Response.WriteLine("					To read an overview on this class, click <a href=""HowTo_SqlDataAdapterClass_" & Table.Name & ".htm"">here</a>.<br>")
            Response.WriteLine("					To see the members of this class, click <a href=""SqlDataAdapterClass_" & Table.Name & "_Members.htm"">here</a>.<br>")
            Response.WriteLine("					To see an example on how to call this class in Visual C# .NET, click <a href=""HowTo_SqlDataAdapterClass_" & Table.Name & "_CS.htm"">here</a>.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")
            Response.WriteLine("			<hr>")

            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				Step by step tutorial")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainTitle"">")
            Response.WriteLine("					First Step:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<blockquote>")
            Response.WriteLine("					<div class=""MainBody"">")
            ' The assembly name is the database proper name plus ".dll"; the same text appears
            ' again in the compiler "/r:" hint below.
            Response.WriteLine("						If you are in Visual Studio.NET, make a reference to the following")
            Response.WriteLine("						assembly: """ & DatabaseProperName & ".dll"".")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						If you are using the compiler, be sure to add a ""/r:"" switch pointing")
            Response.WriteLine("						on the following assembly: """ & DatabaseProperName & ".dll"".")
            Response.WriteLine("					</div>")
            Response.WriteLine("				</blockquote>")

            Response.WriteLine("				<div class=""MainTitle"">")
            Response.WriteLine("					Second Step:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<blockquote>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						From <b>Visual Studio.NET</b>, create a new ""Visual Basic Projects/Windows Application"" project. On the default form (Form1),")
            Response.WriteLine("						add the following controls:")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<ul>")
            Response.WriteLine("							<li>")
            Response.WriteLine("								<b>Button</b> (name: cmdRefresh, Text: Refresh)")
            Response.WriteLine("							</li>")
            Response.WriteLine("							<li>")
            Response.WriteLine("								<b>Button</b> (name: cmdUpdate, Text: Update)")
            Response.WriteLine("							</li>")
            Response.WriteLine("							<li>")
            Response.WriteLine("								<b><a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWindowsFormsDataGridClassTopic.htm"">DataGrid</a></b> (name: dataGrid1)")
            Response.WriteLine("							</li>")
            Response.WriteLine("						</ul>")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						add thoses directives at the top of your code:")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<div class=""Code"">")
            ' The first import uses the data classes namespace, and the second gives the adapter
            ' namespace the alias SqlDataAdapters, which the emitted declarations below depend on.
            Response.WriteLine("						Imports " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & "<br>")
            Response.WriteLine("						Imports SqlDataAdapters = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName"))
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						Declare the two following class level variables:")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<div class=""Code"">")
            ' The variable name "sqlDataAdapter_" plus the table proper name must match the
            ' identical text written at the instantiation, the FillDataSet call and the Update
            ' call, or the sample will not compile.
            Response.WriteLine("						Private sqlDataAdapter_" & TableProperName & " As SqlDataAdapters." & CommonClass.GetSqlDataAdapterClassName(Application, Source, Table, False) & "<br>")
            Response.WriteLine("						Private CurrentDataSet As System.Data.DataSet<br>")
            Response.WriteLine("					</div>")
            Response.WriteLine("				</blockquote>")

            Response.WriteLine("				<div class=""MainTitle"">")
            Response.WriteLine("					Third Step:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<blockquote>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						Double-click on the ""<b>cmdRefresh</b>"" button and paste the following code:")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""Code"">")
            Response.WriteLine("						Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' Let's build a connection string to the database.<br>")
            ' The connection-string note links to the C# page of the select procedure, with a
            ' "#Connection" anchor.
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' Note: the connection string policy is described <a href=""../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "_CS.htm#Connection"">here</a>.<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' <br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' To see the documentation on how to build this connection string,<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a>")
            Response.WriteLine("						</div>")
            ' Write, not WriteLine, keeps the indentation on the same line as whatever
            ' GetConnectionStringCode("VB") emits next into Response. The instantiation line below
            ' passes a variable named ConnectionString.
            Response.Write("&nbsp;&nbsp;&nbsp;&nbsp;")
            Me.GetConnectionStringCode("VB")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' Let's instanciate the SqlDataAdapter class.<br>")
            Response.WriteLine("						</div>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;sqlDataAdapter_" & TableProperName & " = _<br>")
            ' The constructor call uses the aliased namespace plus the same adapter class name
            ' that was used for the page title and the declaration.
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;New SqlDataAdapters." & CommonClass.GetSqlDataAdapterClassName(Application, Source, Table, False) & "(ConnectionString)<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' Let's instanciate a new <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataDataSetClassTopic.htm"">DataSet</a> class.<br>")
            Response.WriteLine("						</div>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;CurrentDataSet = New System.Data.DataSet()<br>")
            Response.WriteLine("						<br>")
            ' When the table has foreign keys, the sample declares one placeholder variable per
            ' foreign key column, so the reader can pass filter values to FillDataSet.
            If Table.HasForeignKey Then
                Response.WriteLine("						<div class=""FixedComment"">")
                Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' Since this table has foreign key(s), let's specify some values<br>")
                Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' for those foreign keys if we want to display only a subset of the records.<br>")
                Response.WriteLine("						</div>")
                For Each Column As SqlDbSchema.Column In Table.ForeignKeys
                    ' Each placeholder is typed As Object and left as "..." for the reader to fill
                    ' in. The trailing comment names both accepted types, the SqlTypes form and
                    ' the common type system form, taken from the column's DotNetType.
                    Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;Dim " & CommonClass.GetProperName(Column.Name, True) & " As Object = ... <span class=""FixedComment"">' Type must be: " & Column.DotNetType.FullSqlTypesEquivalent & " or " & Column.DotNetType.FullCommonTypeSystemEquivalent & "</span><br>")
                Next
                Response.WriteLine("						<br>")
            End If
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' Let's use the SqlDataAdapter class to fill this DataSet.<br>")
            Response.WriteLine("						</div>")
            ' The call is built in pieces on one line: this Write opens it, the loop appends each
            ' foreign key name followed by ", ", and the WriteLine at the end closes it with the
            ' DataSet. For example, foreign keys CustomerID and OrderID give
            ' "FillDataSet(CustomerID, OrderID, CurrentDataSet)", and with no foreign keys it
            ' gives "FillDataSet(CurrentDataSet)".
            Response.Write("					&nbsp;&nbsp;&nbsp;&nbsp;sqlDataAdapter_" & TableProperName & ".FillDataSet(")
            If Table.HasForeignKey Then
                ' This loop walks Table.ForeignKeys in the same order as the Dim loop above, so
                ' the arguments line up with the declared placeholders. GetProperName is called
                ' with the same arguments in both places, so the names match too.
                For Each Column As SqlDbSchema.Column In Table.ForeignKeys
                    Response.Write("" & CommonClass.GetProperName(Column.Name, True) & ", ")
                Next
            End If
            Response.WriteLine("CurrentDataSet)<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' Let's load the DataGrid with the DataSet content.<br>")
            Response.WriteLine("						</div>")
            ' The sample looks up the DataTable by the raw table name. The Update call in the
            ' second handler passes that same name, so both handlers refer to one table inside
            ' CurrentDataSet.
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;dataGrid1.DataSource = CurrentDataSet.Tables(""" & Table.Name & """).DefaultView<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						End Sub<br>")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						Double-click on the ""<b>cmdUpdate</b>"" button and paste the following code:")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""Code"">")
            Response.WriteLine("						Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;Try<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;' Let's update all the changes that have been made in the DataGrid<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;' by invoking the underlying SqlDataAdapter.<br>")
            Response.WriteLine("						</div>")
            ' The emitted update calls Update on the wrapper's SqlDataAdapter member, passing the
            ' DataSet and the table name. The adapter then sends the grid's added, changed and
            ' deleted rows through its commands.
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;sqlDataAdapter_" & TableProperName & ".SqlDataAdapter.Update(CurrentDataSet, """ & Table.Name & """)<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;<br>")
            ' The emitted handler catches only SqlException and shows it in a message box; any
            ' other exception type propagates out of the click handler.
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;Catch Exception As System.Data.SqlClient.SqlException<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;MessageBox.Show(Exception.ToString())<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;End Try<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						End Sub<br>")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						Hit <b>F5</b> to run this project. Click on the ""<b>Refresh</b> button.")
            Response.WriteLine("						Make what ever changes you want (Add a new record, Update an")
            Response.WriteLine("						existing record and delete an existing record). Click on the ""<b>Update</b>")
            Response.WriteLine("						button. All the changes have been populated back to your database.")
            Response.WriteLine("					</div>")
            Response.WriteLine("				</blockquote>")
            Response.WriteLine("			</blockquote>")
            Response.WriteLine("		</blockquote>")
            ' The footer is reached only when the whole body was written. After a failure, the
            ' catch block writes its text where the rest of the page would have been.
            HTMLFooter()

        Catch Exception As System.Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Exception.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Exception.ToString())
            ' In design mode the error is shown and swallowed, and the method returns normally.
            ' Otherwise the bare Throw rethrows the exception with its original stack trace kept.
            If Source.DesignMode = True Then
                MessageBox.Show(Exception.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw
            End If
        End Try
    End Sub
#End Region

#Region " How to use the Windows ComboBox "

    ''' <summary>
    ''' The page file is named after the table's display procedure (SpDisplay), not the table
    ''' itself, and sits under Windows_Objects\ComboBoxes below the documentation root.
    ''' </summary>
    Public Function HowToWinComboBox_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return ("Documentation\Documentation\Windows_Objects\ComboBoxes\WinComboBox_" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDisplay, False) & ".htm")
    End Function

    ''' <summary>
    ''' Writes the ComboBox help page for the table. The shared StandardControlsOverview routine
    ''' writes the body, and it is told which control kind to describe.
    ''' </summary>
    Public Sub HowToWinComboBox(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            ' Unlike the SqlDataAdapter page, this one needs only that the table is not ignored; a
            ' missing primary key does not prevent it.
            If Table.MustBeIgnored Then Exit Sub

            ' The "../../" prefix matches the two folder levels (Windows_Objects\ComboBoxes) in
            ' the path from HowToWinComboBox_GetName.
            HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, CommonClass.WindowsWebObject.WinComboBox, False), "How to use the Windows ComboBox", "../../")
            Me.StandardControlsOverview(Table, CommonClass.WindowsWebObject.WinComboBox)
            HTMLFooter()

        Catch Exception As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Exception.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Exception.ToString())
            ' In design mode the error is only displayed. Otherwise "Throw Exception" rethrows the
            ' same exception object, but the stack trace restarts at this line, unlike the bare
            ' Throw in the SqlDataAdapter page.
            If Source.DesignMode = True Then
                MessageBox.Show(Exception.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exception
            End If
        End Try
    End Sub
#End Region

#Region " How to use the Windows ListBox "

    ''' <summary>
    ''' Same naming rule as the ComboBox page, keyed on the display procedure name, but the file
    ''' goes under Windows_Objects\ListBoxes.
    ''' </summary>
    Public Function HowToWinListBox_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return ("Documentation\Documentation\Windows_Objects\ListBoxes\WinListBox_" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDisplay, False) & ".htm")
    End Function

    ''' <summary>
    ''' Writes the ListBox help page: the header, the shared control overview for WinListBox, then
    ''' the footer; only ignored tables are skipped.
    ''' </summary>
    Public Sub HowToWinListBox(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            If Table.MustBeIgnored Then Exit Sub

            ' The "../../" prefix matches the Windows_Objects\ListBoxes depth of the path returned
            ' by HowToWinListBox_GetName.
            HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, CommonClass.WindowsWebObject.WinListBox, False), "How to use the Windows ListBox", "../../")
            Me.StandardControlsOverview(Table, CommonClass.WindowsWebObject.WinListBox)
            HTMLFooter()

        Catch Exception As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Exception.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Exception.ToString())
            ' The same failure handling as the ComboBox page: the error is displayed in design
            ' mode, otherwise the caught exception object is rethrown.
            If Source.DesignMode = True Then
                MessageBox.Show(Exception.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exception
            End If
        End Try
    End Sub
#End Region

#Region " How to use the Windows CheckedListBox "

    ''' <summary>
    ''' The CheckedListBox page also takes its file name from the display procedure name, under
    ''' Windows_Objects\CheckedListBoxes.
    ''' </summary>
    Public Function HowToWinCheckedListBox_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return ("Documentation\Documentation\Windows_Objects\CheckedListBoxes\WinCheckedListBox_" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDisplay, False) & ".htm")
    End Function

    ''' <summary>
    ''' Writes the CheckedListBox help page. The header title and the object name passed to
    ''' HTMLHeader both use the WinCheckedListBox kind, the same value given to
    ''' StandardControlsOverview.
    ''' </summary>
    Public Sub HowToWinCheckedListBox(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            If Table.MustBeIgnored Then Exit Sub

            ' The two-level relative prefix again matches the folder depth set by the matching
            ' _GetName function.
            HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, CommonClass.WindowsWebObject.WinCheckedListBox, False), "How to use the Windows CheckedListBox", "../../")
            Me.StandardControlsOverview(Table, CommonClass.WindowsWebObject.WinCheckedListBox)
            HTMLFooter()

        Catch Exception As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Exception.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Exception.ToString())
            ' The same failure handling as the other control pages: the error is displayed in
            ' design mode, otherwise it is rethrown as the caught object.
            If Source.DesignMode = True Then
                MessageBox.Show(Exception.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exception
            End If
        End Try
    End Sub
#End Region

#Region " How to use the Windows DataGrid "

    ''' <summary>
    ''' Unlike the list-style controls, the DataGrid page is named from the select procedure
    ''' (SpSelect) rather than the display procedure. For the same table, its file name follows a
    ''' different stored procedure name.
    ''' </summary>
    Public Function HowToWinDataGrid_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return ("Documentation\Documentation\Windows_Objects\DataGrids\WinDataGrid_" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & ".htm")
    End Function

    ''' <summary>
    ''' Writes the DataGrid help page, following the same header, shared overview and footer
    ''' sequence as the other Windows control pages.
    ''' </summary>
    Public Sub HowToWinDataGrid(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            If Table.MustBeIgnored Then Exit Sub

            ' The "../../" prefix matches the Windows_Objects\DataGrids folder depth from
            ' HowToWinDataGrid_GetName.
            HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, CommonClass.WindowsWebObject.WinDataGrid, False), "How to use the Windows DataGrid", "../../")
            Me.StandardControlsOverview(Table, CommonClass.WindowsWebObject.WinDataGrid)
            HTMLFooter()

        Catch Exception As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Exception.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Exception.ToString())
            ' The same failure handling as the other control pages: the error is shown in design
            ' mode, otherwise the caught exception object is rethrown.
            If Source.DesignMode = True Then
                MessageBox.Show(Exception.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exception
            End If
        End Try
    End Sub
#End Region

#Region " How to use the Windows Form "

    ''' <summary>
    ''' The Form page path uses the raw table name directly, with no stored procedure name involved,
    ''' under Windows_Objects\Forms.
    ''' </summary>
    Public Function HowToWinForm_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return ("Documentation\Documentation\Windows_Objects\Forms\" & Table.Name & ".htm")
    End Function

#End Region

End Class
