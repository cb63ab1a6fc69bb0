' Writes, for one database table, an HTML tutorial page on using that table's generated
' SqlDataAdapter wrapper class from a Visual C# Windows Forms project.
' HowToSqlDataAdapterCS_GetName gives the relative path of that page, and HowToSqlDataAdapterCS
' writes its content to the shared Response writer. The body goes between HTMLHeader and
' HTMLFooter, and GetConnectionStringCode is called part way through to emit connection-string
' code inline. Tables flagged to be ignored, or with no primary key, get no output at all.
' HowToSqlDataAdapterVB_GetName gives the path of the matching Visual Basic page, which this page
' links to.
Imports System.Windows.Forms

Partial Public Class Group6

#Region " How to code for SqlDataAdapter class in C# based on a Table "
    ''' <summary>
    ''' Builds the output path from the raw table name, not the GetProperName form, so a table named
    ''' Orders maps to
    ''' Documentation\Documentation\SqlDataAdapters\HowTo_SqlDataAdapterClass_Orders_CS.htm. The
    ''' "../" links written into the page assume this one-folder depth below the documentation root.
    ''' </summary>
    Public Function HowToSqlDataAdapterCS_GetName(ByVal [Table] As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\SqlDataAdapters\HowTo_SqlDataAdapterClass_" & [Table].Name & "_CS.htm"
    End Function
    ''' <summary>
    ''' Streams the whole page in document order: overview, list of stored procedures, then a
    ''' three-step tutorial with C# snippets. The ignore and primary-key checks return before
    ''' HTMLHeader is called, so a skipped table writes nothing to Response. Any exception is
    ''' reported inside the output.
    ''' </summary>
    Public Sub HowToSqlDataAdapterCS(ByVal [Table] As Olymars.SqlDbScan.Table)
        Try

            ' Don't process this table if we are required to ignore it.
            If [Table].MustBeIgnored = True Then
                ' Returns before HTMLHeader, so nothing is written to Response for an ignored
                ' table.
                Return
            End If

            ' Don't continue if we can't find a primary key.
            If [Table].HasPrimaryKey = False Then
                ' Also returns before any output, so a table without a primary key leaves Response
                ' untouched.
                Return
            End If

            ' DatabaseName names the assembly in the first step. TableName forms the C# variable
            ' name in the snippets. Links, file names and the DataSet table name use the raw
            ' [Table].Name instead, so the two forms must not be swapped.
            Dim DatabaseName As String = BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, True)
            Dim TableName As String = BuiltInGroupsExtension.CommonClass.GetProperName([Table].Name, True)
            ' The "../" argument is the relative root passed for this page, matching the
            ' SqlDataAdapters subfolder that the path function puts it in.
            HTMLHeader(BuiltInGroupsExtension.CommonClass.GetSqlDataAdapterClassName(Application, Source, [Table], False), "Using the SqlDataAdapter class in Visual C# .NET", "../")
            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				Overview")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					This class was generated for the [<a href=""../Tables/" & [Table].Name & ".htm"">" & [Table].Name & "</a>] table.")
            Response.WriteLine("					It is located in the")
            Response.WriteLine("					<span class=""FixedHighlight"">")
            ' The namespace is read through the "Olymars/SqlDataAdaptersNamespaceName" key. The
            ' same key builds the SqlDataAdapters alias in the using directives below, so the text
            ' and the code sample name the same namespace.
            Response.WriteLine("					" & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName"))
            Response.WriteLine("					</span>")
            Response.WriteLine("					namespace.<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					Please note that this class relies on the following underlying stored procedures:")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<ul>")
            Response.WriteLine("						<li>")
            ' The select procedure is always listed. Its name is computed twice with identical
            ' arguments, once for the href and once for the link text.
            Response.WriteLine("							[<a href=""../Stored_Procedures/" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName([Table], BuiltInGroupsExtension.CommonClass.SqlObjectType.SpSelect, False) & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName([Table], BuiltInGroupsExtension.CommonClass.SqlObjectType.SpSelect, False) & "</a>]")
            Response.WriteLine("						</li>")
            ' The update procedure is listed only when the table has at least one non-key column.
            ' With 2 key columns out of 2 columns it is omitted; with 2 out of 3 it is listed.
            ' Insert and delete are always listed.
            If [Table].PrimaryKeys.Count < [Table].Columns.Count Then
                Response.WriteLine("						<li>")
                Response.WriteLine("							[<a href=""../Stored_Procedures/" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName([Table], BuiltInGroupsExtension.CommonClass.SqlObjectType.SpUpdate, False) & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName([Table], BuiltInGroupsExtension.CommonClass.SqlObjectType.SpUpdate, False) & "</a>]")
                Response.WriteLine("						</li>")
            End If
            Response.WriteLine("						<li>")
            Response.WriteLine("							[<a href=""../Stored_Procedures/" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName([Table], BuiltInGroupsExtension.CommonClass.SqlObjectType.SpInsert, False) & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName([Table], BuiltInGroupsExtension.CommonClass.SqlObjectType.SpInsert, False) & "</a>]")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							[<a href=""../Stored_Procedures/" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName([Table], BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDelete, False) & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName([Table], BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDelete, False) & "</a>]")
            Response.WriteLine("						</li>")
            Response.WriteLine("					</ul>")
            ' These links are relative to the current folder and follow the same
            ' HowTo_SqlDataAdapterClass_<name> naming as the page paths. The overview link carries
            ' no language suffix.
            Response.WriteLine("					To read an overview on this class, click <a href=""HowTo_SqlDataAdapterClass_" + [Table].Name + ".htm"">here</a>.<br>")
            Response.WriteLine("					To see the members of this class, click <a href=""SqlDataAdapterClass_" & [Table].Name & "_Members.htm"">here</a>.<br>")
            ' This file name is the same one that HowToSqlDataAdapterVB_GetName returns, so the
            ' link resolves to the Visual Basic page.
            Response.WriteLine("					To see an example on how to call this class in Visual Basic .NET, click <a href=""HowTo_SqlDataAdapterClass_" & [Table].Name & "_VB.htm"">here</a>.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")
            Response.WriteLine("			<hr>")
            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				Step by step tutorial")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<div class=""MainTitle"">")
            Response.WriteLine("					First Step:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<blockquote>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						If you are in Visual Studio.NET, make a reference to the following")
            ' The assembly file name is the database name after GetProperName, followed by ".dll".
            Response.WriteLine("						assembly: """ + DatabaseName + ".dll"".")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						If you are using the compiler, be sure to add a ""/r:"" switch pointing")
            Response.WriteLine("						on the following assembly: """ + DatabaseName + ".dll"".")
            Response.WriteLine("					</div>")
            Response.WriteLine("				</blockquote>")
            Response.WriteLine("				<div class=""MainTitle"">")
            Response.WriteLine("					Second Step:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<blockquote>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						From <b>Visual Studio.NET</b>, create a new ""Visual C# Projects/Windows Application"" project. On the default form (Form1),")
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
            ' The data classes namespace is looked up through its own key, separate from the
            ' SqlDataAdapters namespace used on the alias line.
            Response.WriteLine("						using " & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ";<br>")
            Response.WriteLine("						using SqlDataAdapters = " & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & ";")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						Declare the two following class level variables:")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<div class=""Code"">")
            ' The variable name is sqlDataAdapter_ plus TableName, for example
            ' sqlDataAdapter_Orders. The same prefix and name are written again in the
            ' constructor, FillDataSet and Update snippets, so all four must change together.
            Response.WriteLine("						SqlDataAdapters." + BuiltInGroupsExtension.CommonClass.GetSqlDataAdapterClassName(Application, Source, [Table], False) + " sqlDataAdapter_" + TableName + ";<br>")
            Response.WriteLine("						System.Data.DataSet CurrentDataSet = null;<br>")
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
            Response.WriteLine("						private void cmdRefresh_Click(object sender, System.EventArgs e)<br>")
            Response.WriteLine("						{<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// Let's build a connection string to the database.<br>")
            ' The connection-string note links to the #Connection anchor on the C# page of the
            ' table's delete procedure.
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// Note: the connection string policy is described <a href=""../Stored_Procedures/" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName([Table], BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDelete, False) & "_CS.htm#Connection"">here</a>.<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// <br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// To see the documentation on how to build this connection string,<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a>")
            Response.WriteLine("						</div>")
            ' Write, not WriteLine, puts the indentation on the same line as the code that
            ' GetConnectionStringCode("CS") emits next. The constructor call below passes a
            ' variable named ConnectionString, so the emitted text and that name have to agree.
            Response.Write("&nbsp;&nbsp;&nbsp;&nbsp;")
            GetConnectionStringCode("CS")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// Let's instanciate the SqlDataAdapter class.<br>")
            Response.WriteLine("						</div>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;sqlDataAdapter_" & TableName & " = new SqlDataAdapters." + BuiltInGroupsExtension.CommonClass.GetSqlDataAdapterClassName(Application, Source, [Table], False) & "(ConnectionString);<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// Let's instanciate a new <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataDataSetClassTopic.htm"">DataSet</a> class.<br>")
            Response.WriteLine("						</div>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;CurrentDataSet = new System.Data.DataSet();<br>")
            Response.WriteLine("						<br>")
            ' Shown only for tables with foreign keys. The snippet declares one placeholder
            ' variable per foreign-key column, with a comment giving the two acceptable .NET types
            ' for its value.
            If [Table].HasForeignKey = True Then
                Response.WriteLine("						<div class=""FixedComment"">")
                Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// Since this table has foreign key(s), let's specify some values<br>")
                Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// for those foreign keys if we want to display only a subset of the records.<br>")
                Response.WriteLine("						</div>")
                Dim FKColumn As Olymars.SqlDbScan.Column
                For Each FKColumn In [Table].ForeignKeys
                    ' For a foreign-key column CustomerID this writes "object CustomerID = ...;"
                    ' followed by the SqlTypes and common type system names taken from the
                    ' column's DotNetType.
                    Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;object " + BuiltInGroupsExtension.CommonClass.GetProperName(FKColumn.Name, True) & " = ...; <span class=""FixedComment"">// Type must be: " & FKColumn.DotNetType.FullSqlTypesEquivalent & " or " & FKColumn.DotNetType.FullCommonTypeSystemEquivalent & "</span><br>")
                Next
                Response.WriteLine("						<br>")
            End If
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// Let's use the SqlDataAdapter class to fill this DataSet.<br>")
            Response.WriteLine("						</div>")
            ' Write keeps the call on one line while the arguments are appended. Each foreign-key
            ' name is followed by ", " and then "ref CurrentDataSet);" closes the call. Foreign
            ' keys A and B give FillDataSet(A, B, ref CurrentDataSet); a table without foreign
            ' keys gives FillDataSet(ref CurrentDataSet).
            Response.Write("					&nbsp;&nbsp;&nbsp;&nbsp;sqlDataAdapter_" + TableName + ".FillDataSet(")
            ' Uses the same condition and the same ForeignKeys enumeration as the declarations
            ' above. This makes the argument names and their order match the variables the snippet
            ' declares.
            If [Table].HasForeignKey = True Then
                Dim FKColumn As Olymars.SqlDbScan.Column
                For Each FKColumn In [Table].ForeignKeys
                    Response.Write(BuiltInGroupsExtension.CommonClass.GetProperName(FKColumn.Name, True) & ", ")
                Next
            End If
            Response.WriteLine("ref CurrentDataSet);<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// Let's load the DataGrid with the DataSet content.<br>")
            Response.WriteLine("						</div>")
            ' The DataSet table is indexed by the raw table name, and the Update snippet passes
            ' the same name. Both rely on FillDataSet storing the rows under that name.
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;dataGrid1.DataSource = CurrentDataSet.Tables[""" & [Table].Name & """].DefaultView;<br>")
            Response.WriteLine("						}<br>")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						Double-click on the ""<b>cmdUpdate</b>"" button and paste the following code:")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""Code"">")
            Response.WriteLine("						private void cmdUpdate_Click(object sender, System.EventArgs e)<br>")
            Response.WriteLine("						{<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;try<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;{<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;// Let's update all the changes that have been made in the DataGrid<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;// by invoking the underlying SqlDataAdapter.<br>")
            Response.WriteLine("						</div>")
            ' The Update snippet calls Update on the wrapper's SqlDataAdapter member, passing the
            ' DataSet and the raw table name. It sits inside a try block whose catch shows any
            ' SqlException in a message box.
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;sqlDataAdapter_" & TableName & ".SqlDataAdapter.Update(CurrentDataSet, """ & [Table].Name & """);<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;}<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;catch (System.Data.SqlClient.SqlException Exception)<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;{<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;MessageBox.Show(Exception.ToString());<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;}<br>")
            Response.WriteLine("						}<br>")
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
            ' Closes the page after the last blockquote closing tags. It is reached only when no
            ' exception was thrown, since an exception jumps straight to the Catch block.
            HTMLFooter()
        Catch ex As Exception
            ' The error banner, the message and the full exception text go into the same Response
            ' output. A page that failed part way therefore ends with this text after whatever
            ' HTML was already written.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString)
            ' In design mode the exception is shown in a dialog and not propagated, so generation
            ' carries on. Otherwise Throw rethrows the original exception with its stack trace,
            ' after it has been written to the output.
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw
            End If
        End Try

    End Sub
#End Region

#Region " How to code for SqlDataAdapter class in VB .NET based on a Table "
    ''' <summary>
    ''' Gives the path of the Visual Basic page, with the same folder and pattern as the C# path but
    ''' a _VB suffix. For a table named Orders this is
    ''' Documentation\Documentation\SqlDataAdapters\HowTo_SqlDataAdapterClass_Orders_VB.htm, the
    ''' target of the Visual Basic link on the C# page.
    ''' </summary>
    Public Function HowToSqlDataAdapterVB_GetName(ByVal [Table] As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\SqlDataAdapters\HowTo_SqlDataAdapterClass_" & [Table].Name & "_VB.htm"
    End Function
#End Region

End Class
