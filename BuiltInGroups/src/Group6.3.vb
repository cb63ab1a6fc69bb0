' Generates a static HTML documentation set and its stylesheet for a SQL Server database. Most
' outputs come as a pair: a _GetName function returns the output path under
' Documentation\Documentation, and a Sub with the same stem writes the content line by line
' through Response.WriteLine, with HTML pages bracketed by HTMLHeader and HTMLFooter. Relative
' hrefs between pages, and the prefix passed as HTMLHeader's third argument, follow the folder
' depth in those paths, so changing one _GetName path means changing the hrefs that point at it.
' Per-table writers take a Table and write nothing when it is flagged MustBeIgnored. Every Sub
' shares one catch pattern: it appends the exception text to the output, then either shows a
' dialog in design mode or rethrows.
Option Explicit On 

Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group6

    ''' <summary>
    ''' Landing page path, at the documentation root beside StyleSheet.css and one level above the
    ''' Tables folder that its links point into.
    ''' </summary>
    Function Overview_GetName() As String

        Overview_GetName = "Documentation\Documentation\Overview.htm"

    End Function

    ''' <summary>
    ''' Writes the landing page. The header gets an empty prefix because this page sits at the
    ''' documentation root, while table pages pass "../" or "../../" to match their subfolder depth.
    ''' </summary>
    Sub Overview()

        Try

            HTMLHeader("" & Application.Database & " SQL Server Database", "Overview", "")

            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            ' Application.Database is written into the markup as is, with no HTML encoding, here
            ' and in the title above.
            Response.WriteLine("				This documentation was written to describe the <b>" & Application.Database & "</b> database.")
            Response.WriteLine("				You can browse any table or stored procedure description.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				It is also task oriented so that you can easily find things like:")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						How to insert a record in a specific table")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						How to call a given stored procedure")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						How to reuse the ComboBox that was created for a given table")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						...")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				This documentation is divided into two parts:")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            ' Both hrefs are relative to this page's folder: Tables/Tables.htm matches the path
            ' returned by Tables_GetName, and the stored procedure link expects a
            ' Stored_Procedures folder beside Tables.
            Response.WriteLine("						A <a href=""Tables/Tables.htm"">table</a> oriented documentation")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						A <a href=""Stored_Procedures/Stored_Procedures.htm"">stored procedure</a> oriented documentation")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            HTMLFooter()

        Catch exc As Exception

            ' The report goes into the same output as the page, after whatever markup was already
            ' written, so a page that fails mid-way ends in plain-text banners instead of
            ' HTMLFooter's closing markup.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")

            Response.WriteLine(exc.Message)

            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")

            Response.WriteLine(exc.ToString)

            ' In design mode the exception is shown in a dialog and then swallowed, so the method
            ' returns normally; otherwise it is rethrown to the caller after being written out.
            If Source.DesignMode = True Then

                MessageBox.Show(exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw exc

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Path of the shared stylesheet, at the documentation root next to Overview.htm.
    ''' </summary>
    Function StyleSheet_GetName() As String

        StyleSheet_GetName = "Documentation\Documentation\StyleSheet.css"

    End Function

    ''' <summary>
    ''' Writes CSS rather than HTML, so unlike the page writers it calls neither HTMLHeader nor
    ''' HTMLFooter. The class names defined here are the ones the pages put in their div class
    ''' attributes, such as MainBody, MainTitle, SeeAlsoHeader and SeeAlsoBody.
    ''' </summary>
    Sub StyleSheet()

        Try

            Response.WriteLine("body")
            Response.WriteLine("{")
            Response.WriteLine("	font-family: Verdana;")
            Response.WriteLine("}")
            ' Each Fixed class repeats its plain counterpart at 100% instead of a reduced size.
            ' Percent font sizes are relative to the parent element, so a 70% MainBody nested
            ' inside another 70% element renders at 0.7 x 0.7 = 49% of the outer size.
            Response.WriteLine(".FixedMainBody")
            Response.WriteLine("{")
            Response.WriteLine("	font-size: 100%;")
            Response.WriteLine("}")
            Response.WriteLine(".MainBody")
            Response.WriteLine("{")
            Response.WriteLine("	font-size: 70%;")
            Response.WriteLine("}")
            Response.WriteLine(".MainTitle")
            Response.WriteLine("{")
            Response.WriteLine("	font-weight: bold;")
            Response.WriteLine("	font-size: 70%;")
            Response.WriteLine("}")
            Response.WriteLine(".FixedMainTitle")
            Response.WriteLine("{")
            Response.WriteLine("	font-weight: bold;")
            Response.WriteLine("	font-size: 100%;")
            Response.WriteLine("}")
            Response.WriteLine(".FirstLevelTitle")
            Response.WriteLine("{")
            Response.WriteLine("	font-weight: bold;")
            Response.WriteLine("	font-size: 90%;")
            Response.WriteLine("}")
            ' FirstLevelSubTitle is the only title style that also sets a colour.
            Response.WriteLine(".FirstLevelSubTitle")
            Response.WriteLine("{")
            Response.WriteLine("	font-weight: bold;")
            Response.WriteLine("	font-size: 80%;")
            Response.WriteLine("	color:#008000;")
            Response.WriteLine("}")
            Response.WriteLine(".SecondLevelTitle")
            Response.WriteLine("{")
            Response.WriteLine("	font-weight: bold;")
            Response.WriteLine("	font-size: 75%;")
            Response.WriteLine("}")
            Response.WriteLine(".FixedSecondLevelTitle")
            Response.WriteLine("{")
            Response.WriteLine("	font-weight: bold;")
            Response.WriteLine("	font-size: 100%;")
            Response.WriteLine("}")
            Response.WriteLine(".TableHeader")
            Response.WriteLine("{")
            Response.WriteLine("	font-weight: bold;")
            Response.WriteLine("	font-size: 70%;")
            Response.WriteLine("}")
            Response.WriteLine(".TableRow")
            Response.WriteLine("{")
            Response.WriteLine("	font-size: 70%;")
            Response.WriteLine("}")
            Response.WriteLine(".NoteHeader")
            Response.WriteLine("{")
            Response.WriteLine("	font-weight: bold;")
            Response.WriteLine("	font-size: 70%;")
            Response.WriteLine("}")
            Response.WriteLine(".NoteBody")
            Response.WriteLine("{")
            Response.WriteLine("	font-size: 70%;")
            Response.WriteLine("}")
            Response.WriteLine(".SeeAlsoHeader")
            Response.WriteLine("{")
            Response.WriteLine("	font-weight: bold;")
            Response.WriteLine("	font-size: 70%;")
            Response.WriteLine("}")
            Response.WriteLine(".SeeAlsoBody")
            Response.WriteLine("{")
            Response.WriteLine("	font-size: 70%;")
            Response.WriteLine("}")
            Response.WriteLine(".Copyright")
            Response.WriteLine("{")
            Response.WriteLine("	text-align: right;")
            Response.WriteLine("	font-size: 60%;")
            Response.WriteLine("}")
            Response.WriteLine(".HighLight")
            Response.WriteLine("{")
            Response.WriteLine("	color: red;")
            Response.WriteLine("	font-weight: bold;")
            Response.WriteLine("	font-size: 70%;")
            Response.WriteLine("}")
            Response.WriteLine(".FixedHighlight")
            Response.WriteLine("{")
            Response.WriteLine("	color: red;")
            Response.WriteLine("	font-weight: bold;")
            Response.WriteLine("	font-size: 100%;")
            Response.WriteLine("}")
            ' Code and Comment both use a monospace font and differ only in colour, and Comment is
            ' the only one of the two with a Fixed variant.
            Response.WriteLine(".Code")
            Response.WriteLine("{")
            Response.WriteLine("	color: blue;")
            Response.WriteLine("	font-family: 'Courier New';")
            Response.WriteLine("	font-size: 70%;")
            Response.WriteLine("}")
            Response.WriteLine(".Comment")
            Response.WriteLine("{")
            Response.WriteLine("	color: green;")
            Response.WriteLine("	font-family: 'Courier New';")
            Response.WriteLine("	font-size: 70%;")
            Response.WriteLine("}")
            Response.WriteLine(".FixedComment")
            Response.WriteLine("{")
            Response.WriteLine("	color: green;")
            Response.WriteLine("	font-family: 'Courier New';")
            Response.WriteLine("	font-size: 100%;")
            Response.WriteLine("}")

        Catch exc As Exception

            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")

            Response.WriteLine(exc.Message)

            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")

            Response.WriteLine(exc.ToString)

            If Source.DesignMode = True Then

                MessageBox.Show(exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw exc

            End If

        End Try

    End Sub

    ''' <summary>
    ''' The table index sits one folder down in Tables, hence the "../" header prefix, and its bare
    ''' "&lt;name&gt;.htm" links resolve to the paths that Table_GetName returns.
    ''' </summary>
    Function Tables_GetName() As String

        Tables_GetName = "Documentation\Documentation\Tables\Tables.htm"

    End Function

    ''' <summary>
    ''' Lists tables in the order of Application.Tables and skips those flagged MustBeIgnored,
    ''' matching the per-table writers, which produce no page for them. With no tables, or all of
    ''' them ignored, the page holds just the heading and an empty list.
    ''' </summary>
    Sub Tables()

        Dim Table As Table
        Dim TableDescription As String

        Try

            HTMLHeader("List of tables of " & Application.Database & " database", "Overview", "../")

            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				The database contains the following tables:")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<br>")
            Response.WriteLine("			<UL>")

            For Each Table In Application.Tables

                If Table.MustBeIgnored = False Then

                    ' The description is read from the table's Olymars_Description extended
                    ' property and emitted verbatim inside a blockquote, so any markup it contains
                    ' is rendered as HTML.
                    TableDescription = GetExtendedProperty(Table, ExtendedPropertyEnum.Olymars_Description)

                    Response.WriteLine("				<LI>")
                    Response.WriteLine("					<div class=""MainBody"">")
                    ' The href is the table name plus .htm with no folder, matching the file that
                    ' Table_GetName places in this same Tables folder.
                    Response.WriteLine("						<a href=""" & Table.Name & ".htm"">" & Table.Name & "</a>")
                    Response.WriteLine("						<blockquote>")
                    Response.WriteLine("							" & TableDescription)
                    Response.WriteLine("						</blockquote>")
                    Response.WriteLine("					</div>")
                    Response.WriteLine("				</LI>")

                End If

            Next

            Response.WriteLine("			</UL>")

            HTMLFooter()

        Catch exc As Exception

            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")

            Response.WriteLine(exc.Message)

            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")

            Response.WriteLine(exc.ToString)

            If Source.DesignMode = True Then

                MessageBox.Show(exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw exc

            End If

        End Try

    End Sub

    ''' <summary>
    ''' One overview file per table, named only by the table name, in the same folder as the index
    ''' that links to it.
    ''' </summary>
    Function Table_GetName(ByVal Table As Table) As String

        Table_GetName = "Documentation\Documentation\Tables\" & Table.Name & ".htm"

    End Function

    ''' <summary>
    ''' Writes the per-table hub page, which links on to the SQL definition and how-to pages.
    ''' </summary>
    Sub Table(ByVal Table As Table)

        Dim TableDescription As String

        Try

            ' Ignored tables return before HTMLHeader, so nothing at all is written for them, and
            ' Tables() gives them no index entry either.
            If Table.MustBeIgnored = True Then

                Exit Sub

            End If

            HTMLHeader(Table.Name, "Overview", "../")

            ' Same extended property as the index entry, so both pages show identical description
            ' text.
            TableDescription = GetExtendedProperty(Table, ExtendedPropertyEnum.Olymars_Description)

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")

            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				" & TableDescription)
            Response.WriteLine("			</div>")
            Response.WriteLine("			<br>")
            Response.WriteLine("			<UL>")
            Response.WriteLine("				<LI>")
            ' Both hrefs are relative to the Tables folder: SQL_Def/<name>.htm is the path from
            ' SQL_definition_GetName, and HowTo_<name>.htm is the path from HowTo_GetName.
            Response.WriteLine("					<div class=""MainBody""><a href=""SQL_Def/" & Table.Name & ".htm"">SQL definition</a></div>")
            Response.WriteLine("				</LI>")
            Response.WriteLine("				<LI>")
            Response.WriteLine("					<div class=""MainBody""><a href=""HowTo_" & Table.Name & ".htm"">How to...</a></div>")
            Response.WriteLine("				</LI>")
            Response.WriteLine("			</UL>")
            Response.WriteLine("		</blockquote>")

            HTMLFooter()

        Catch exc As Exception

            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")

            Response.WriteLine(exc.Message)

            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")

            Response.WriteLine(exc.ToString)

            If Source.DesignMode = True Then

                MessageBox.Show(exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw exc

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Two levels below the documentation root, which is why its header prefix is "../../" and its
    ''' See also links start with "../" to step back into Tables.
    ''' </summary>
    Function SQL_definition_GetName(ByVal Table As Table) As String

        SQL_definition_GetName = "Documentation\Documentation\Tables\SQL_Def\" & Table.Name & ".htm"

    End Function

    ''' <summary>
    ''' Writes a summary list of owner, key counts and identity column, then a See also list whose
    ''' entries depend on the same flags.
    ''' </summary>
    Sub SQL_definition(ByVal Table As Table)

        Try

            If Table.MustBeIgnored = True Then

                Exit Sub

            End If

            HTMLHeader(Table.Name, "SQL definition", "../../")

            Response.WriteLine("			<UL>")
            Response.WriteLine("				<LI>")
            ' The owner is shown in square brackets, as SQL Server quotes identifiers.
            Response.WriteLine("					<div class=""MainBody"">Owner of this table is: [" & Table.Owner & "].</div>")
            Response.WriteLine("				</LI>")

            Dim PKCount As Integer
            Dim FKCount As Integer

            ' Counts are taken from Table.PrimaryKeys only when HasPrimaryKey is set. Exactly 1
            ' gives the singular sentence, and any other count is printed as a number, so a count
            ' of 3 gives "This table has 3 primary keys."
            If Table.HasPrimaryKey Then

                PKCount = Table.PrimaryKeys.Count

                If PKCount = 1 Then

                    Response.WriteLine("				<LI>")
                    Response.WriteLine("					<div class=""MainBody"">This table has one primary key.</div>")
                    Response.WriteLine("				</LI>")

                Else

                    Response.WriteLine("				<LI>")
                    ' Reads Table.PrimaryKeys.Count again rather than PKCount; both hold the same
                    ' value at this point.
                    Response.WriteLine("					<div class=""MainBody"">This table has " & Table.PrimaryKeys.Count.ToString & " primary keys.</div>")
                    Response.WriteLine("				</LI>")

                End If

            Else

                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody"">This table has no primary key.</div>")
                Response.WriteLine("				</LI>")

            End If

            ' Same wording rule as for primary keys: an FKCount of 2 gives "This table has 2
            ' foreign keys."
            If Table.HasForeignKey Then

                FKCount = Table.ForeignKeys.Count

                If FKCount = 1 Then

                    Response.WriteLine("				<LI>")
                    Response.WriteLine("					<div class=""MainBody"">This table has one foreign key.</div>")
                    Response.WriteLine("				</LI>")

                Else

                    Response.WriteLine("				<LI>")
                    Response.WriteLine("					<div class=""MainBody"">This table has " & Table.ForeignKeys.Count.ToString & " foreign keys.</div>")
                    Response.WriteLine("				</LI>")

                End If

                ' Writes only a tab and a line break inside the list, which adds whitespace but no
                ' list item.
                Response.WriteLine("	")

            Else

                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody"">This table has no foreign key.</div>")
                Response.WriteLine("				</LI>")

            End If

            ' The identity line appears only when there is such a column, whereas primary and
            ' foreign keys always get a line, including a "no key" one.
            If Table.HasIdentityColumn Then

                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody"">This table has an identity column.</div>")
                Response.WriteLine("				</LI>")

            End If

            Response.WriteLine("			</UL>")

            Response.WriteLine("		<br>")
            Response.WriteLine("			<div class=""SeeAlsoHeader"">")
            Response.WriteLine("				See also:<br>")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<UL>")
            Response.WriteLine("				<LI>")
            ' The Columns link is always written. From SQL_Def, ../Columns/<name>.htm resolves to
            ' Tables\Columns\<name>.htm, the path that Columns_GetName returns.
            Response.WriteLine("					<div class=""SeeAlsoBody""><a href=""../Columns/" & Table.Name & ".htm"">Columns</a></div>")
            Response.WriteLine("				</LI>")

            ' The primary key, foreign key and depending-table links appear only when there is
            ' something to show: the first two use the same HasPrimaryKey and HasForeignKey flags
            ' as the summary, and the third needs a non-zero TablesDependingOnThisTable count.
            If Table.HasPrimaryKey Then

                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""SeeAlsoBody""><a href=""../PrimaryKeys/" & Table.Name & ".htm"">Primary keys</a></div>")
                Response.WriteLine("				</LI>")

            End If

            If Table.HasForeignKey Then

                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""SeeAlsoBody""><a href=""../ForeignKeys/" & Table.Name & ".htm"">Foreign keys</a></div>")
                Response.WriteLine("				</LI>")

            End If

            If Table.TablesDependingOnThisTable.Count <> 0 Then

                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""SeeAlsoBody""><a href=""../DependingTables/" & Table.Name & ".htm"">Depending tables</a></div>")
                Response.WriteLine("				</LI>")

            End If

            Response.WriteLine("			</UL>")

            HTMLFooter()

        Catch exc As Exception

            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")

            Response.WriteLine(exc.Message)

            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")

            Response.WriteLine(exc.ToString)

            If Source.DesignMode = True Then

                MessageBox.Show(exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw exc

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Per-table how-to index in the Tables folder; its task pages live one level below it in
    ''' folders such as HowTo_Insert and HowTo_Select.
    ''' </summary>
    Function HowTo_GetName(ByVal Table As Table) As String

        HowTo_GetName = "Documentation\Documentation\Tables\HowTo_" & Table.Name & ".htm"

    End Function


    ''' <summary>
    ''' Builds the how-to page. Insert and select links are always written, update and delete links
    ''' depend on the key layout, and every class and control link requires a primary key.
    ''' </summary>
    Sub HowTo(ByVal Table As Table)

        Try

            If Table.MustBeIgnored = True Then

                Exit Sub

            End If

            HTMLHeader(Table.Name, "How to...", "../")

            Response.WriteLine("			<UL>")
            Response.WriteLine("				<LI>")
            Response.WriteLine("					<div class=""MainBody""><a href=""HowTo_Insert/" & Table.Name & ".htm"">Insert a new record</a></div>")
            Response.WriteLine("				</LI>")

            ' Update needs a primary key plus at least one column outside it. With 3 columns and 1
            ' key column, 1 < 3 and the link appears; with 2 columns that both belong to the key,
            ' 2 < 2 is false and the link is left out.
            If Table.HasPrimaryKey And Table.PrimaryKeys.Count < Table.Columns.Count Then

                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""HowTo_Update/" & Table.Name & ".htm"">Update a record</a></div>")
                Response.WriteLine("				</LI>")

            End If

            ' Delete needs only a primary key, so a table whose columns all belong to the key gets
            ' a delete link but no update link.
            If Table.HasPrimaryKey Then

                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""HowTo_Delete/" & Table.Name & ".htm"">Delete a record</a></div>")
                Response.WriteLine("				</LI>")

            End If

            Response.WriteLine("				<LI>")
            Response.WriteLine("					<div class=""MainBody""><a href=""HowTo_Select/" & Table.Name & ".htm"">Retrieve some records</a></div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("				</LI>")

            Response.WriteLine("			</UL>")

            ' Without a primary key this block is skipped entirely, and the page lists only the
            ' insert and select tasks.
            If Table.HasPrimaryKey Then

                Response.WriteLine("			<UL>")
                Response.WriteLine("				<LI>")
                ' The abstract class and SqlDataAdapter pages sit in sibling folders of Tables at
                ' the documentation root, reached with "../" and named after the table.
                Response.WriteLine("					<div class=""MainBody""><a href=""../AbstractClasses/" & Table.Name & ".htm"">To use the Abstract Class</a></div>")
                Response.WriteLine("					<BR>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("			</UL>")

                Response.WriteLine("			<UL>")
                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""../SqlDataAdapters/HowTo_SqlDataAdapterClass_" & Table.Name & ".htm"">To use the SqlDataAdapter Class</a></div>")
                Response.WriteLine("					<BR>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("			</UL>")

                Response.WriteLine("			<UL>")
                Response.WriteLine("				<LI>")
                ' Control pages are named by what GetSqlObjectName returns, not by the table name.
                ' The list-style controls (ComboBox, ListBox, CheckedListBox, DropDownList, web
                ' ListBox, CheckBoxList) use the SpDisplay object, the grid-style ones (DataGrid,
                ' Repeater, DataList) use SpSelect, and every call passes False as the third
                ' argument.
                Response.WriteLine("					<div class=""MainBody""><a href=""../Windows_Objects/ComboBoxes/WinComboBox_" & GetSqlObjectName(Table, SqlObjectType.SpDisplay, False) & ".htm"">To use the Windows ComboBox</a></div>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""../Windows_Objects/ListBoxes/WinListBox_" & GetSqlObjectName(Table, SqlObjectType.SpDisplay, False) & ".htm"">To use the Windows ListBox</a></div>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""../Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & GetSqlObjectName(Table, SqlObjectType.SpDisplay, False) & ".htm"">To use the Windows CheckedListBox</a></div>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""../Windows_Objects/DataGrids/WinDataGrid_" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & ".htm"">To use the Windows DataGrid</a></div>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("				<LI>")
                ' The form link is written only when the key has exactly one column. For a
                ' composite key the surrounding list item still holds its <BR>, so an empty bullet
                ' appears.
                If Table.PrimaryKeys.Count = 1 Then Response.WriteLine("					<div class=""MainBody""><a href=""../Windows_Objects/Forms/" & Table.Name & ".htm"">To use the Windows Form</a></div>")
                Response.WriteLine("					<BR>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("			</UL>")

                Response.WriteLine("			<UL>")
                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""../Web_Objects/DropDownLists/WebDropDownList_" & GetSqlObjectName(Table, SqlObjectType.SpDisplay, False) & ".htm"">To use the Web DropDownList</a></div>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""../Web_Objects/ListBoxes/WebListBox_" & GetSqlObjectName(Table, SqlObjectType.SpDisplay, False) & ".htm"">To use the Web ListBox</a></div>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""../Web_Objects/Repeaters/WebRepeater_" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & ".htm"">To use the Web Repeater</a></div>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""../Web_Objects/CheckBoxLists/WebCheckBoxList_" & GetSqlObjectName(Table, SqlObjectType.SpDisplay, False) & ".htm"">To use the Web CheckBoxList</a></div>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""../Web_Objects/DataGrids/WebDataGrid_" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & ".htm"">To use the Web DataGrid</a></div>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("				<LI>")
                Response.WriteLine("					<div class=""MainBody""><a href=""../Web_Objects/DataLists/WebDataList_" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & ".htm"">To use the Web DataList</a></div>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("				<LI>")
                ' Same single-column key rule for the web form; for a composite key this list item
                ' is left with no content at all.
                If Table.PrimaryKeys.Count = 1 Then Response.WriteLine("					<div class=""MainBody""><a href=""../Web_Objects/Forms/" & Table.Name & ".htm"">To use the Web Form</a></div>")
                Response.WriteLine("				</LI>")
                Response.WriteLine("			</UL>")

            End If

            HTMLFooter()

        Catch exc As Exception

            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")

            Response.WriteLine(exc.Message)

            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")

            Response.WriteLine(exc.ToString)

            If Source.DesignMode = True Then

                MessageBox.Show(exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw exc

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Path of a table's column page, matching the ../Columns/ link that SQL_definition writes from
    ''' the SQL_Def folder.
    ''' </summary>
    Function Columns_GetName(ByVal Table As Table) As String

        Columns_GetName = "Documentation\Documentation\Tables\Columns\" & Table.Name & ".htm"

    End Function

End Class
