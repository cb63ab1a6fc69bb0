Imports Olymars.Executor
Imports BuiltInGroupsExtension.CommonClass
Imports Olymars.SqlDbScan

Partial Public Class Group6

#Region " WinForm C# How-To "

    ''' <summary>
    ''' Builds the output path from the table name alone, so table Orders gives
    ''' "Documentation\Documentation\Windows_Objects\Forms\Orders_CS.htm". The VB page links to the
    ''' bare name "Orders_CS.htm" in the same folder, so this suffix and that href must stay in
    ''' step.
    ''' </summary>
    Public Function HowToWinFormCS_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\Windows_Objects\Forms\" & Table.Name & "_CS.htm"
    End Function
    ''' <summary>
    ''' Writes the C# tutorial page for the table's form. All writing happens inside one Try block,
    ''' so a failure at any point leaves the HTML already written in the output, followed by the
    ''' exception dump.
    ''' </summary>
    Public Sub HowToWinFormCS(ByVal Table As Olymars.SqlDbScan.Table)

        Try

            ' These exits run before HTMLHeader, so a skipped table gets no header, body or footer
            ' at all, not even an empty page.
            If Table.MustBeIgnored = True Then Exit Sub
            If Table.HasPrimaryKey = False Then Exit Sub
            ' Only single-column keys pass this check, which is what lets the rest of the method
            ' treat PrimaryKeys(0) as the whole key. A table with a two-column key is skipped.
            ' HasPrimaryKey is tested first, so the count is only read for tables that have a key.
            If Table.PrimaryKeys.Count <> 1 Then Exit Sub

            ' The "../../" root matches the page's location two folders below the inner
            ' Documentation folder (Windows_Objects\Forms). The "../../Tables/" and
            ' "../../Stored_Procedures/" links written below depend on it.
            HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinForm, False), "Using the Windows Form in Visual C# .NET", "../../")

            ' Variable name used throughout the sample code: the form's class name with "1"
            ' appended, so a class named F yields a sample variable F1. Both language pages build
            ' it the same way.
            Dim GridName As String = GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinForm, False) & "1"

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            ' Links back to the table's own documentation page, reached through the same two-level
            ' relative root passed to HTMLHeader.
            Response.WriteLine("				This class was generated for the [<a href=""../../Tables/" & Table.Name & ".htm"">" & Table.Name & "</a>] table.<br>")
            ' The namespace comes from the "Olymars/WindowsNamespaceName" setting, with ".Forms"
            ' appended. It must match the namespace used in the third using directive below.
            Response.WriteLine("				It is located in the <span class=""FixedHighLight"">" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".Forms</span> namespace.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				This class derives from the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemwindowsformsformclasstopic.htm"">System.Windows.Forms.Form</a> class.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				See also:<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            ' These three links are relative to this page's folder: the class overview, the
            ' members page and the VB sample, which HowToWinFormVB_GetName names Table.Name &
            ' "_VB.htm".
            Response.WriteLine("						To read an overview on this class, click <a href=""" & Table.Name & ".htm"">here</a>.<br>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""" & Table.Name & "_Members.htm"">Members overview</a><br>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						To see an example on how to call this class in Visual Basic.NET, click <a href=""" & Table.Name & "_VB.htm"">here</a>.<br>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            Response.WriteLine("		<hr>")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Step by step tutorial")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				First Step:")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					If you are in Visual Studio.NET, make a reference to the following")
            ' Both assembly names are derived from Application.Database, so a database named Sales
            ' gives "Sales.dll" and "Sales.Forms.dll". The compiler paragraph below repeats the
            ' same names.
            Response.WriteLine("					assemblies: """ & Application.Database & ".dll"" and """ & Application.Database & ".Forms.dll.")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					If you are using the compiler, be sure to add a ""/r:"" switch pointing")
            Response.WriteLine("					on the following assemblies: """ & Application.Database & ".dll"" and """ & Application.Database & ".Forms.dll.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")
            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				Second Step:")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					add thoses directives at the top of your code:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<div class=""Code"">")
            ' The sample needs three namespaces: the data classes, their Parameters sub-namespace,
            ' which holds the parameter class cast to when reading back a new key, and the Forms
            ' namespace holding the form itself.
            Response.WriteLine("					using " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ";<br>")
            Response.WriteLine("					using " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters;<br>")
            Response.WriteLine("					using " & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".Forms;<br>")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")
            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				Third Step:")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Use this <b><a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemwindowsformsformclasstopic.htm"">System.Windows.Forms.Form</a></b> based class as described below:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""Code"">")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						// Let's build a connection string to the database.<br>")
            ' The connection-string note links to the "#Connection" anchor of the select stored
            ' procedure's "_VB.htm" page. The procedure name comes from GetSqlObjectName with
            ' SqlObjectType.SpSelect.
            Response.WriteLine("						// Note: the connection string policy is described <a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & "_VB.htm#Connection"">here</a>.<br>")
            Response.WriteLine("						// <br>")
            Response.WriteLine("						// To see the documentation on how to build this connection string,<br>")
            Response.WriteLine("						// <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a>")
            Response.WriteLine("					</div>")
            ' Application.Server and Application.Database are written into the sample as quoted
            ' string literals, so the reader sees the actual server and database this
            ' documentation was generated against.
            Response.WriteLine("					string ConnectionString = _<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Information.BuildConnectionString(""" & Application.Server & """, """ & Application.Database & """);<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					" & GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinForm, False) & " " & GridName & " = new " & GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinForm, False) & "();<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						// Here is how to display the form for insertion")
            Response.WriteLine("					</div>")
            ' The insert sample passes the owner, a caption and the connection string, then checks
            ' the form's DialogResult. An OK result stands for a successful insert.
            Response.WriteLine("					" & GridName & ".AddNewRecord(this, ""Add a new record"", ConnectionString);<br>")
            Response.WriteLine("					if (" & GridName & ".DialogResult == DialogResult.OK) {<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;// A new record was inserted")
            Response.WriteLine("					</div>")
            ' The key-retrieval lines are only emitted when the single key column is an identity
            ' column or a row-GUID column. For any other key, the OK branch contains only the
            ' "inserted" comment. Or evaluates both properties, and both are plain reads here.
            If Table.PrimaryKeys(0).IsIdentity = True Or Table.PrimaryKeys(0).IsRowGuidCol = True Then
                Response.WriteLine("					<div class=""FixedComment"">")
                Response.WriteLine("						&nbsp;&nbsp;&nbsp;// Let's retrieve the primary key")
                Response.WriteLine("					</div>")
                ' The declared type is the SqlTypes equivalent of the key column's .NET type, the
                ' same type used for ExistingKey in the update sample.
                Response.WriteLine("					&nbsp;&nbsp;&nbsp;" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " NewKey;<br>")
                ' The sample casts the form's Parameter object to the parameter class of the
                ' table's insert procedure. That class name is found by looking up the procedure,
                ' under its GetSqlObjectName(SpInsert) name, in Application.StoredProcedures. The
                ' key is then read from the property named after the key column by
                ' GetParameterName.
                Response.WriteLine("					&nbsp;&nbsp;&nbsp;NewKey = ((" & GetDataClassParameterName(Application, Source, Application.StoredProcedures(GetSqlObjectName(Table, SqlObjectType.SpInsert, False)), False) & ")" & GridName & ".Parameter)." & GetParameterName(Table.PrimaryKeys(0)) & ";<br>")
            End If
            Response.WriteLine("					}<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						// Here is how to display the form for update")
            Response.WriteLine("					</div>")
            ' The placeholder is written as HTML entities so the browser shows the literal text
            ' "<some value>" instead of parsing it as a tag.
            Response.WriteLine("					" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " ExistingKey = &lt;some value&gt;;<br>")
            ' The update sample relies on EditExistingRecord returning a boolean. A false result
            ' is documented as the key not existing, and a true result is followed by a
            ' DialogResult check for the actual update.
            Response.WriteLine("					if (" & GridName & ".EditExistingRecord(this, ""Update this record"", ConnectionString, ExistingKey)) {<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;if (" & GridName & ".DialogResult == DialogResult.OK) {<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;// This record was updated")
            Response.WriteLine("					</div>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;}<br>")
            Response.WriteLine("					}<br>")
            Response.WriteLine("					else {<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;// This record (ExistingKey) does not exist in the database")
            Response.WriteLine("					</div>")
            Response.WriteLine("					}<br>")
            Response.WriteLine("			</blockquote>")
            Response.WriteLine("		</blockquote>")

            'Close the page
            HTMLFooter()

        Catch excpt As Exception

            ' The exception dump is written to the same Response stream as the page, so it lands
            ' inside the generated file, after whatever HTML was produced before the failure.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(excpt.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(excpt.ToString())

            ' In design mode the error is shown and swallowed, so generation continues with the
            ' next page. Otherwise it is rethrown to the caller. Either way the full trace has
            ' already been written above.
            If Source.DesignMode = True Then

                MessageBox.Show(excpt.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw excpt

            End If

        End Try

    End Sub

#End Region

#Region " WinForm VB.NET How-To "

    ''' <summary>
    ''' Path of the VB counterpart page, in the same Forms folder as the C# page and differing only
    ''' by the "_VB.htm" suffix that the C# page links to.
    ''' </summary>
    Public Function HowToWinFormVB_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\Windows_Objects\Forms\" & Table.Name & "_VB.htm"
    End Function

    ''' <summary>
    ''' Writes the same tutorial as HowToWinFormCS but with VB syntax: Imports, Dim, CType and
    ''' If/End If. Text and conditions are duplicated between the two methods, so a change to one
    ''' page's structure needs the same change in the other.
    ''' </summary>
    Public Sub HowToWinFormVB(ByVal Table As Olymars.SqlDbScan.Table)

        Try

            ' The same three guards as the C# page apply, so both pages are produced for exactly
            ' the same set of tables.
            If Table.MustBeIgnored = True Then Exit Sub
            If Table.HasPrimaryKey = False Then Exit Sub
            If Table.PrimaryKeys.Count <> 1 Then Exit Sub

            ' Same header call as the C# page, with only the heading text changed. The form class
            ' name and the "../../" root are identical.
            HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinForm, False), "Using the Windows Form in Visual Basic .NET", "../../")

            Dim GridName As String = GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinForm, False) & "1"

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				This class was generated for the [<a href=""../../Tables/" & Table.Name & ".htm"">" & Table.Name & "</a>] table.<br>")
            Response.WriteLine("				It is located in the <span class=""FixedHighLight"">" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".Forms</span> namespace.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				This class derives from the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemwindowsformsformclasstopic.htm"">System.Windows.Forms.Form</a> class.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				See also:<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						To read an overview on this class, click <a href=""" & Table.Name & ".htm"">here</a>.<br>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""" & Table.Name & "_Members.htm"">Members overview</a><br>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            ' Cross-link to the C# page, matching the file name returned by
            ' HowToWinFormCS_GetName.
            Response.WriteLine("						To see an example on how to call this class in Visual C# .NET, click <a href=""" & Table.Name & "_CS.htm"">here</a>.<br>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            Response.WriteLine("		<hr>")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Step by step tutorial")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				First Step:")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					If you are in Visual Studio.NET, make a reference to the following")
            Response.WriteLine("					assemblies: """ & Application.Database & ".dll"" and """ & Application.Database & ".Forms.dll.")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					If you are using the compiler, be sure to add a ""/r:"" switch pointing")
            Response.WriteLine("					on the following assemblies: """ & Application.Database & ".dll"" and """ & Application.Database & ".Forms.dll.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")
            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				Second Step:")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					add thoses directives at the top of your code:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<div class=""Code"">")
            ' VB form of the three namespace directives, built from the same two settings as the
            ' C# page's using lines.
            Response.WriteLine("					Imports " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & "<br>")
            Response.WriteLine("					Imports " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters<br>")
            Response.WriteLine("					Imports " & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".Forms<br>")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")
            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				Third Step:")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Use this <b><a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemwindowsformsformclasstopic.htm"">System.Windows.Forms.Form</a></b> based class as described below:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""Code"">")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						' Let's build a connection string to the database.<br>")
            Response.WriteLine("						' Note: the connection string policy is described <a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & "_VB.htm#Connection"">here</a>.<br>")
            Response.WriteLine("						' <br>")
            Response.WriteLine("						' To see the documentation on how to build this connection string,<br>")
            Response.WriteLine("						' <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a>")
            Response.WriteLine("					</div>")
            ' The trailing " _" is a VB line continuation. It is followed by a rendered line break
            ' and non-breaking spaces that indent the continued call in the browser.
            Response.WriteLine("					Dim ConnectionString As String = _<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Information.BuildConnectionString(""" & Application.Server & """, """ & Application.Database & """)<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					Dim " & GridName & " As New " & GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinForm, False) & "();<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						' Here is how to display the form for insertion")
            Response.WriteLine("					</div>")
            Response.WriteLine("					" & GridName & ".AddNewRecord(Me, ""Add a new record"", ConnectionString)<br>")
            Response.WriteLine("					If " & GridName & ".DialogResult = DialogResult.OK Then<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;' A new record was inserted")
            Response.WriteLine("					</div>")
            ' As in the C# page, the NewKey lines are only written for identity or row-GUID key
            ' columns.
            If Table.PrimaryKeys(0).IsIdentity = True Or Table.PrimaryKeys(0).IsRowGuidCol = True Then
                Response.WriteLine("					<div class=""FixedComment"">")
                Response.WriteLine("						&nbsp;&nbsp;&nbsp;' Let's retrieve the primary key")
                Response.WriteLine("					</div>")
                Response.WriteLine("					&nbsp;&nbsp;&nbsp;Dim NewKey As " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "<br>")
                ' CType performs the same cast as the C# sample: the form's Parameter becomes the
                ' insert procedure's parameter class before the key property is read.
                Response.WriteLine("					&nbsp;&nbsp;&nbsp;NewKey = CType(" & GridName & ".Parameter, " & GetDataClassParameterName(Application, Source, Application.StoredProcedures(GetSqlObjectName(Table, SqlObjectType.SpInsert, False)), False) & ")." & GetParameterName(Table.PrimaryKeys(0)) & "<br>")
            End If
            Response.WriteLine("					<br>")
            Response.WriteLine("					End If<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						' Here is how to display the form for update")
            Response.WriteLine("					</div>")
            ' The update key is declared with the key column's SqlTypes type. Its value is the
            ' escaped "<some value>" placeholder for the reader to replace.
            Response.WriteLine("					Dim ExistingKey As " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " = &lt;some value&gt;<br>")
            ' EditExistingRecord is used directly as the If condition. The Else branch is
            ' documented as the case where ExistingKey has no matching row.
            Response.WriteLine("					If " & GridName & ".EditExistingRecord(Me, ""Update this record"", ConnectionString, ExistingKey) Then<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;If " & GridName & ".DialogResult = DialogResult.OK Then<br>")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;' This record was updated")
            Response.WriteLine("					</div>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;End If<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					Else<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""FixedComment"">")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;' This record (ExistingKey) does not exist in the database")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					End If<br>")
            Response.WriteLine("			</blockquote>")
            Response.WriteLine("		</blockquote>")

            'Close the page
            HTMLFooter()

        Catch excpt As Exception

            ' The same dump-then-report handler as the C# page: message and full exception go into
            ' the output first, then the design-mode check decides between a message box and a
            ' rethrow.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(excpt.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(excpt.ToString())

            If Source.DesignMode = True Then

                MessageBox.Show(excpt.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw excpt

            End If

        End Try

    End Sub

#End Region

#Region " WebDropDownList "

    ''' <summary>
    ''' This path is built from the display stored procedure's name instead of the table name, with
    ''' a "WebDropDownList_" prefix, and sits in the Web_Objects\DropDownLists folder.
    ''' </summary>
    Public Function HowToWebDropDownList_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\Web_Objects\DropDownLists\WebDropDownList_" & GetSqlObjectName(Table, SqlObjectType.SpDisplay, False) & ".htm"
    End Function
    ''' <summary>
    ''' Unlike the form pages, this page is written for any table not marked to be ignored, whatever
    ''' its primary key. The body is produced by StandardControlsOverview.
    ''' </summary>
    Public Sub HowToWebDropDownList(ByVal Table As Olymars.SqlDbScan.Table)

        Try

            If Table.MustBeIgnored = True Then Exit Sub

            ' The title uses the name of the generated drop-down list control. The "../../" root
            ' again matches a page two folders below the documentation root.
            HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebDropDownList, False), "How to use the Web DropDownList", "../../")

            ' StandardControlsOverview receives the table and WindowsWebObject.WebDropDownList and
            ' writes the body of the page between the header and footer.
            StandardControlsOverview(Table, WindowsWebObject.WebDropDownList)

            'Close the page
            HTMLFooter()

        Catch excpt As Exception

            ' Same exception handling as the form pages: the dump goes into the output, then a
            ' message box in design mode or a rethrow otherwise.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(excpt.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(excpt.ToString())

            If Source.DesignMode = True Then

                MessageBox.Show(excpt.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw excpt

            End If

        End Try

    End Sub

#End Region

#Region " WebListBox "

    ''' <summary>
    ''' Uses the same naming scheme as the drop-down list path, built from the display stored
    ''' procedure's name, but with the ListBoxes folder and a "WebListBox_" prefix.
    ''' </summary>
    Public Function HowToWebListBox_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\Web_Objects\ListBoxes\WebListBox_" & GetSqlObjectName(Table, SqlObjectType.SpDisplay, False) & ".htm"
    End Function

#End Region

End Class
