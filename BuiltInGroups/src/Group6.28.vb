' Writes HTML documentation pages for generated namespaces: the Windows DataGrids overview, the
' Windows Forms overview and the root Web namespace page. Each page-writing Sub opens with
' HTMLHeader, writes its markup line by line to Response, and closes with HTMLFooter. Namespace
' names, base-class paths and help links come from CommonClass, and the DataGrids page also walks
' the application's tables and stored procedures to build its class lists. The _GetName functions
' return fixed relative output paths, and the Web page's sub-namespace links point at those same
' paths. On any exception, each writer appends the message and full exception text to Response,
' then either shows a message box in design mode or rethrows.
Option Strict Off
Option Explicit On 

Imports System
Imports Olymars.SqlDbScan
Imports Olymars.Executor
Imports BuiltInGroupsExtension

Partial Public Class Group6

#Region "Windows - Objects"
#Region "Windows - DataGrids"

    ''' <summary>
    ''' Builds the Windows DataGrids overview page. It writes a fixed introduction, then two tables:
    ''' one listing a grid class per qualifying database table, the other listing one per qualifying
    ''' stored procedure. Both tables link to per-class pages under DataGrids/ and to the related
    ''' object's page in a sibling folder.
    ''' </summary>
    Public Sub WindowsDataGridsOverview()
        Try
            ' The title joins the Windows namespace name with ".DataGrids". The "../" third
            ' argument matches this page living one folder below the Web page, which passes an
            ' empty string.
            HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids namespace", "Overview", "../")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				This namespace contains")
            Response.WriteLine("				the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WinDataGrid) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WinDataGrid, True) & "</a>")
            Response.WriteLine("				based class for each of your database tables and for each stored procedure known to retrieve one or more resultsets.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				Those classes are ""standard"" <b>Windows DataGrids</b> classes that populate themselves with the")
            Response.WriteLine("				corresponding table content. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            Response.WriteLine("		<hr>")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Classes in this namespace")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td>")
            Response.WriteLine("						<b>Class</b>")
            Response.WriteLine("					</td>")
            Response.WriteLine("					<td>")
            Response.WriteLine("						<b>Related table</b>")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            ' Only tables with exactly one primary key column get a row; the Forms page text below
            ' describes tables with at least one key.
            For Each CurrentTable As Table In Application.Tables
                ' AndAlso means PrimaryKeys.Count is read only when HasPrimaryKey is true. For
                ' example, a table keyed on two columns fails the Count = 1 test and is left out,
                ' as is any table flagged MustBeIgnored.
                If Not CurrentTable.MustBeIgnored AndAlso CurrentTable.HasPrimaryKey AndAlso CurrentTable.PrimaryKeys.Count = 1 Then
                    Response.WriteLine("				<tr>")
                    Response.WriteLine("					<td>")
                    ' The link target is built from the table's SpSelect object name, while the
                    ' visible text is the WinDataGrid class name. Renaming the select procedure
                    ' therefore changes the file this row points to, even if the class name stays
                    ' the same.
                    Response.WriteLine("						<a href=""DataGrids/WinDataGrid_" & CommonClass.GetSqlObjectName(CurrentTable, CommonClass.SqlObjectType.SpSelect, False) & ".htm"">" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, CurrentTable, CommonClass.WindowsWebObject.WinDataGrid, False) & "</a>")
                    Response.WriteLine("					</td>")
                    Response.WriteLine("					<td>")
                    ' Table names go straight into both the href and the text, pointing one level
                    ' up into the Tables folder.
                    Response.WriteLine("						<a href=""../Tables/" & CurrentTable.Name & ".htm"">" & CurrentTable.Name & "</a>")
                    Response.WriteLine("					</td>")
                    Response.WriteLine("				</tr>")
                End If
            Next
            ' The first table ends here and a second table with the same layout starts for stored
            ' procedures, so the two lists stay visually separate.
            Response.WriteLine("			</table>")
            Response.WriteLine("			<br>")
            Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td>")
            Response.WriteLine("						<b>Class</b>")
            Response.WriteLine("					</td>")
            Response.WriteLine("					<td>")
            Response.WriteLine("						<b>Related stored procedure</b>")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            ' Declared once outside the loop and passed to FindRelatedTable on each pass. The
            ' filter below reads it after that call, so it sees whatever value FindRelatedTable
            ' leaves in it.
            Dim RelatedTable As CommonClass.SqlObjectType
            For Each CurrentStoredProcedure As StoredProcedure In Application.StoredProcedures
                ' Plain And evaluates both operands, so IsStoredProcedureOK is called even for
                ' procedures marked MustBeIgnored. Only procedures that are both not ignored and
                ' reported OK go on to classification.
                If Not CurrentStoredProcedure.MustBeIgnored And CommonClass.IsStoredProcedureOK(Application, Source, CurrentStoredProcedure) = True Then
                    CommonClass.FindRelatedTable(Application, CurrentStoredProcedure, RelatedTable)
                    ' VB evaluates each comparison before its Not, and And and AndAlso group left
                    ' to right. StoredProcedureReturnsResultset is therefore checked only when the
                    ' procedure is classified as neither SpSelect nor SpDisplay. A procedure
                    ' classified SpSelect gets no row here even if it returns rows.
                    If Not RelatedTable = CommonClass.SqlObjectType.SpSelect And Not RelatedTable = CommonClass.SqlObjectType.SpDisplay AndAlso CommonClass.StoredProcedureReturnsResultset(CurrentStoredProcedure) Then
                        Response.WriteLine("				<tr>")
                        Response.WriteLine("					<td>")
                        ' Procedure pages use the raw procedure name after the WinDataGrid_
                        ' prefix. Table pages use the select-procedure name with the same prefix,
                        ' so both kinds of page share the DataGrids folder and naming pattern.
                        Response.WriteLine("						<a href=""DataGrids/WinDataGrid_" & CurrentStoredProcedure.Name & ".htm"">" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, CurrentStoredProcedure, CommonClass.WindowsWebObject.WinDataGrid, False) & "</a>")
                        Response.WriteLine("					</td>")
                        Response.WriteLine("					<td>")
                        Response.WriteLine("						<a href=""../Stored_Procedures/" & CurrentStoredProcedure.Name & ".htm"">" & CurrentStoredProcedure.Name & "</a>")
                        Response.WriteLine("					</td>")
                        Response.WriteLine("				</tr>")
                    End If
                End If
            Next
            Response.WriteLine("			</table>")
            Response.WriteLine("		</blockquote>")
            ' The footer is written only on success. If an exception is thrown partway through,
            ' the page ends with partial markup followed by the exception text.
            HTMLFooter()
        Catch Ex As Exception
            ' The exception report goes into the same Response output as the page, so it shows up
            ' inside the generated file rather than in a separate log.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Ex.ToString)
            ' In design mode the error is shown in a dialog and the method then returns normally.
            ' Otherwise the exception propagates to the caller after it has been written out.
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Ex.ToString, "An error has occured", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            Else
                Throw Ex
            End If
        End Try
    End Sub

#End Region
#Region "Windows - Forms"

    ''' <summary>
    ''' Returns a path one folder deeper than the Web page's, under Windows_Objects, which is why
    ''' the Windows pages pass "../" to HTMLHeader.
    ''' </summary>
    Public Function WindowsWinFormsOverview_GetName() As String
        Return "Documentation/Documentation/Windows_Objects/WinForms.htm"
    End Function

    ''' <summary>
    ''' Writes the Windows Forms overview. Unlike the DataGrids page it lists no tables; the only
    ''' dynamic parts are the namespace name, the help link and the base-class path for WinForm.
    ''' </summary>
    Public Sub WindowsWinFormsOverview()
        Try
            HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".Forms namespace", "Overview", "../")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				This namespace contains")
            Response.WriteLine("				the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WinForm) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WinForm, True) & "</a>")
            ' The "at least one primary key" rule appears only in the prose; this method applies
            ' no table filter of its own.
            Response.WriteLine("				based class for each of your database tables that has <b>at least one </b> primary key.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				Those classes are ""standard"" <b>Windows Form</b>")
            Response.WriteLine("				classes that allow you to <b>Add</b> and <b>Update</b> records from the corresponding table.")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            HTMLFooter()
        Catch Ex As Exception
            ' Same reporting sequence as the DataGrids page: a banner, the message, then the full
            ' exception text.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Ex.ToString)
            ' As elsewhere in this class, the dialog replaces the rethrow only when
            ' Source.DesignMode is true.
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Ex.ToString, "An error has occured", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            Else
                Throw Ex
            End If
        End Try
    End Sub

#End Region
#End Region
#Region "Web - Objects"

    ''' <summary>
    ''' This page sits directly in Documentation/Documentation, one level above the Windows_Objects
    ''' and Web_Objects folders that its links point into.
    ''' </summary>
    Public Function WebNamespaceOverview_GetName() As String
        Return "Documentation/Documentation/Web.htm"
    End Function

    Public Sub WebNamespaceOverview()
        Try
            ' The empty third argument reflects this page sitting at the documentation root, in
            ' contrast to the "../" used by pages one folder down.
            HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & " namespace", "Overview", "")
            Dim ProperDatabase As String = CommonClass.GetProperName(Application.Database, True)
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            ' This help link is a fixed string, unlike the per-namespace links below, which come
            ' from CommonClass.GetURTHelp.
            Response.WriteLine("				This namespace provides the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControls.htm"">System.Web.UI.WebControls</a> based classes")
            ' The database name is inserted into the page text exactly as Application.Database
            ' holds it.
            Response.WriteLine("				to be used against your [<b>" & Application.Database & "</b>] database.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				This namespace contains the following sub-namespaces:<br>")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            ' Links are relative to this page. For example, "Web_Objects/WebDropDownLists.htm"
            ' from Documentation/Documentation/Web.htm resolves to the path
            ' WebDropDownListsOverview_GetName returns, so changing either string alone breaks the
            ' link.
            Response.WriteLine("						<a href=""Web_Objects/WebDropDownLists.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists</a>: this namespace contains")
            ' Each sub-namespace entry follows one pattern: GetURTHelp gives the href and
            ' GetBaseClassPath gives the visible base-class name for the same WindowsWebObject
            ' value.
            Response.WriteLine("						the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WebDropDownList) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WebDropDownList, True) & "</a>")
            Response.WriteLine("						based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets. Those classes are ""standard"" <b>Web DropDownLists</b>")
            Response.WriteLine("						classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<li>")
            ' Like the DropDownLists entry, the ListBoxes text states a one-and-only-one primary
            ' key rule. It is prose only; nothing on this page applies that filter.
            Response.WriteLine("						<a href=""Web_Objects/WebListBoxes.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes</a>: this namespace contains")
            Response.WriteLine("						the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WebListBox) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WebListBox, True) & "</a>")
            Response.WriteLine("						based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets. Those classes are ""standard"" <b>Web ListBox</b>")
            Response.WriteLine("						classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<li>")
            ' The Repeaters, DataGrids and DataLists entries describe every table without a key
            ' condition, while the DropDownLists, ListBoxes and CheckBoxLists entries state the
            ' single-key rule.
            Response.WriteLine("						<a href=""Web_Objects/WebRepeaters.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters</a>: this namespace contains")
            Response.WriteLine("						the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WebRepeater) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WebRepeater, True) & "</a>")
            Response.WriteLine("						based class for each of your database tables and for each stored procedure known to retrieve one or more resultsets. Those classes are ""standard"" <b>Web Repeater</b>")
            Response.WriteLine("						classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""Web_Objects/WebCheckBoxLists.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists</a>: this namespace contains")
            Response.WriteLine("						the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WebCheckBoxList) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WebCheckBoxList, True) & "</a>")
            Response.WriteLine("						based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets. Those classes are ""standard"" <b>Web CheckBoxList</b>")
            Response.WriteLine("						classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""Web_Objects/WebDataGrids.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids</a>: this namespace contains")
            Response.WriteLine("						the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WebDataGrid) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WebDataGrid, True) & "</a>")
            Response.WriteLine("						based class for each of your database tables and for each stored procedure known to retrieve one or more resultsets. Those classes are ""standard"" <b>Web DataGrid</b>")
            Response.WriteLine("						classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""Web_Objects/WebDataLists.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists</a>: this namespace contains")
            Response.WriteLine("						the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WebDataList) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WebDataList, True) & "</a>")
            Response.WriteLine("						based class for each of your database tables and for each stored procedure known to retrieve one or more resultsets. Those classes are ""standard"" <b>Web DataList</b>")
            Response.WriteLine("						classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<li>")
            ' The Forms entry differs from the others: it nests a second list describing the two
            ' forms generated per table, so its closing tags must stay balanced with the outer
            ' list.
            Response.WriteLine("						<a href=""Web_Objects/WebForms.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Forms</a>: this namespace contains")
            Response.WriteLine("						the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WebForm) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WebForm, True) & "</a>")
            Response.WriteLine("						based class for each of your database tables that has <b>at least one </b> primary key. Those classes are ""standard"" Web Form")
            Response.WriteLine("						classes and for each table, two different forms are created:<br>")
            Response.WriteLine("						<ul>")
            Response.WriteLine("							<li>")
            Response.WriteLine("								A form that allows you to <b>Add</b>, <b>Update</b> and <b>Delete</b> records from the corresponding table.")
            Response.WriteLine("							</li>")
            Response.WriteLine("							<li>")
            Response.WriteLine("								A form that allows you to <b>View</b> the corresponding table content in a list view mode.")
            Response.WriteLine("							</li>")
            Response.WriteLine("						</ul>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            ' This closes the outer sub-namespace list opened before the first entry. Every entry
            ' above must stay inside it for the page to render as one list.
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            ' As in the other writers, the footer is reached only if every line above succeeded.
            HTMLFooter()
        Catch Ex As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Ex.ToString)
            ' The error path repeats the other two writers exactly; a change to reporting needs to
            ' be made in all three.
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Ex.ToString, "An error has occured", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            Else
                Throw Ex
            End If
        End Try
    End Sub

#Region "Web - DropDownLists"

    ''' <summary>
    ''' Returns the path that the DropDownLists link on the Web page resolves to. The two strings
    ''' must change together.
    ''' </summary>
    Public Function WebDropDownListsOverview_GetName() As String
        Return "Documentation/Documentation/Web_Objects/WebDropDownLists.htm"
    End Function

#End Region
#End Region
End Class
