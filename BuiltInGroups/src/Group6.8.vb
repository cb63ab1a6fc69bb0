' Generates the HTML help page that tells a reader which stored procedures return records from a
' given table. HowToSelectOverview writes the page through Response, between HTMLHeader and
' HTMLFooter. Every table not marked to be ignored gets two procedures, and two more are described
' only when the table has foreign keys, each with the columns it returns. The page ends with a See
' also list of links to each procedure's generated pages. Column text comes from each column's
' Olymars_Description extended property and procedure names from CommonClass.GetSqlObjectName, and
' any failure is written into the output before being shown in design mode or rethrown.
Imports System
Imports Olymars
Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension
Imports System.IO
Imports System.Web.RegularExpressions
Imports Olymars.Executor
Imports System.ComponentModel.Design


Partial Public Class Group6

#Region "How_To_Select"


    ''' <summary>
    ''' Writes one complete page for Table in a single pass, so the order of WriteLine calls is the
    ''' HTML order. Several tags are opened in one block and closed in a later one (noted below), so
    ''' moving or removing a block must keep that pairing intact.
    ''' </summary>
    Public Sub HowToSelectOverview(ByVal Table As Table)
        ' Wraps the whole page so that any exception raised while reading the schema or writing
        ' output reaches the Catch below and is reported in the output.
        Try
            '*****************************************************
            'DO NOT GENERATE STORED PROCEDURE DOCUMENTATION IF...
            '*****************************************************
            If Table.MustBeIgnored Then
                Return
            End If

            ' col walks the table's own columns and its foreign key columns in turn; col2 is only
            ' used in the full-procedure listing, to walk the columns of a referenced table.
            Dim col, col2 As Column
            ' x numbers the primary key columns in the display procedure's column list.
            Dim x As Integer

            ' The "../../" prefix is the path back to the documentation root, matching the
            ' "../../Stored_Procedures/" links in See also, so the page is expected to sit two
            ' folders below that root.
            HTMLHeader(Table.Name, "Overview on how to retrieve some records", "../../")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				In order to retrieve some records from the <b>" & Table.Name & "</b> table, you can call")
            ' The count must match the procedures described below. SpSelect and SpDisplay are
            ' always listed, and SpSelectDisplay and SpFull only when Table.HasForeignKey, giving
            ' 4 or 2.
            Response.WriteLine("				" & IIf(Table.HasForeignKey, "4", "2") & " differents stored procedures depending on your need:<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<hr>")
            ' Headings in the body pass True to GetSqlObjectName, while every link target in See
            ' also passes False and builds file names from that form.
            Response.WriteLine("				<b>" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, True) & "</b>: this stored procedure allows you to retrieve:")
            Response.WriteLine("				<blockquote>")
            Response.WriteLine("					<ul>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							all the table records")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							only one specific record")
            Response.WriteLine("						</li>")

            ' Adds one extra bullet listing each foreign key, naming the foreign table and the
            ' column that links to it; with no foreign key only the all-records and single-record
            ' forms are described.
            If Table.HasForeignKey Then
                Response.WriteLine("						<li>")
                Response.WriteLine("							all the table records related to the following foreign tables:<br>")
                Response.WriteLine("							<ul>")
                ' Each entry of Table.ForeignKeys is a column whose ForeignTable is the referenced
                ' table. For example, an OrderId column pointing to an Orders table prints "Orders
                ' (via the OrderId column)".
                For Each col In Table.ForeignKeys
                    Response.WriteLine("								<li>")
                    Response.WriteLine("									<b>" & col.ForeignTable.Name & "</b> (via the <b>" & col.Name & "</b> column)")
                    Response.WriteLine("								</li>")
                Next
                Response.WriteLine("							</ul>")
                Response.WriteLine("						</li>")
            End If

            Response.WriteLine("					</ul>")
            ' This result-set-or-XML sentence is repeated for SpSelectDisplay and SpFull but is
            ' not written for SpDisplay.
            Response.WriteLine("					This stored procedure allows you to get back the data in a resultset or")
            Response.WriteLine("					in an XML stream. This stored procedure returns the following columns:")
            Response.WriteLine("					<ul>")
            ' Lists every column in the order of Table.Columns with its description from the
            ' Olymars_Description extended property; this same list is the SpSelect result set.
            For Each col In Table.Columns
                Response.WriteLine("						<li>")
                Response.WriteLine("							<b>" & col.Name & "</b>: " & CommonClass.GetExtendedProperty(col, CommonClass.ExtendedPropertyEnum.Olymars_Description))
                Response.WriteLine("						</li>")
            Next
            Response.WriteLine("					</ul>")
            Response.WriteLine("				</blockquote>")
            Response.WriteLine("				<hr>")
            ' The display procedure offers the same record scopes as SpSelect, but it returns only
            ' numbered key columns plus Display instead of the table's columns.
            Response.WriteLine("				<b>" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDisplay, True) & "</b>: this stored procedure allows you to retrieve:")
            Response.WriteLine("				<blockquote>")
            Response.WriteLine("					<ul>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							all the table records ""display"" information")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							only one specific record ""display"" information")
            Response.WriteLine("						</li>")

            If Table.HasForeignKey Then
                Response.WriteLine("						<li>")
                Response.WriteLine("							all the table records ""display"" information related to the following foreign tables:<br>")
                Response.WriteLine("							<ul>")
                For Each col In Table.ForeignKeys
                    Response.WriteLine("								<li>")
                    Response.WriteLine("									<b>" & col.ForeignTable.Name & "</b> (via the <b>" & col.Name & "</b> column)")
                    Response.WriteLine("								</li>")
                Next
                Response.WriteLine("							</ul>")
                Response.WriteLine("						</li>")
            End If
            Response.WriteLine("					</ul>")
            Response.WriteLine("					This stored procedure returns the following columns:")
            Response.WriteLine("					<ul>")
            ' x is reset here so that ID numbering starts at 1 for this list.
            x = 0
            ' Only primary key columns appear, and they are named by position rather than by their
            ' real names. A key of (OrderId, LineNo) gives ID1 and ID2 with those columns'
            ' descriptions, while a table with no primary key column gets only the Display entry.
            For Each col In Table.Columns
                If col.IsPrimaryKey Then
                    x += 1
                    Response.WriteLine("						<li>")
                    Response.WriteLine("							<b>ID" & x.ToString & "</b>: " & CommonClass.GetExtendedProperty(col, CommonClass.ExtendedPropertyEnum.Olymars_Description))
                    Response.WriteLine("						</li>")
                End If
            Next
            ' The Display entry is written unconditionally after the numbered IDs.
            Response.WriteLine("						<li>")
            Response.WriteLine("							<b>Display</b>: Display for this table.")
            Response.WriteLine("						</li>")
            Response.WriteLine("					</ul>")
            Response.WriteLine("				</blockquote>")

            ' The next two procedures are described only for tables that reference other tables,
            ' since both add data from the foreign tables to each row.
            If Table.HasForeignKey Then
                Response.WriteLine("				<hr>")
                ' This procedure has the same record scopes as the others, but it returns the
                ' table's columns plus one display value per foreign key.
                Response.WriteLine("				<b>" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelectDisplay, True) & "</b>: this stored procedure allows you to retrieve:")
                Response.WriteLine("				<blockquote>")
                Response.WriteLine("					<ul>")
                Response.WriteLine("						<li>")
                Response.WriteLine("							all the table records and all the foreign tables ""display"" information")
                Response.WriteLine("						</li>")
                Response.WriteLine("						<li>")
                Response.WriteLine("							only one specific record and all the foreign tables ""display"" information")
                Response.WriteLine("						</li>")
                Response.WriteLine("						<li>")
                Response.WriteLine("							all the table records and all the foreign tables ""display"" information related to the following foreign tables:<br>")
                Response.WriteLine("							<ul>")
                For Each col In Table.ForeignKeys
                    Response.WriteLine("								<li>")
                    Response.WriteLine("									<b>" & col.ForeignTable.Name & "</b> (via the <b>" & col.Name & "</b> column)")
                    Response.WriteLine("								</li>")
                Next
                Response.WriteLine("							</ul>")
                Response.WriteLine("						</li>")
                Response.WriteLine("					</ul>")
                Response.WriteLine("					This stored procedure allows you to get back the data in a resultset or")
                Response.WriteLine("					in an XML stream. This stored procedure returns the following columns:")
                Response.WriteLine("					<ul>")
                ' Each column is listed, and a foreign key column is immediately followed by an
                ' extra Name_Display entry. For example, CustomerId referencing Customers yields
                ' CustomerId and then CustomerId_Display.
                For Each col In Table.Columns
                    Response.WriteLine("						<li>")
                    Response.WriteLine("							<b>" & col.Name & "</b>: " & CommonClass.GetExtendedProperty(col, CommonClass.ExtendedPropertyEnum.Olymars_Description))
                    Response.WriteLine("						</li>")
                    If col.IsForeignKey Then
                        Response.WriteLine("						<li>")
                        Response.WriteLine("							<b>" & col.Name & "_Display</b>: Display of the <b>" & col.ForeignTable.Name & "</b> table")
                        Response.WriteLine("						</li>")
                    End If
                Next
                Response.WriteLine("					</ul>")
                Response.WriteLine("				</blockquote>")
                Response.WriteLine("				<hr>")
                ' This procedure has the same record scopes, but it returns every column of each
                ' referenced table rather than a single display value.
                Response.WriteLine("				<b>" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpFull, True) & "</b>: this stored procedure allows you to retrieve:")
                Response.WriteLine("				<blockquote>")
                Response.WriteLine("					<ul>")
                Response.WriteLine("						<li>")
                Response.WriteLine("							all the table records and all the foreign tables columns")
                Response.WriteLine("						</li>")
                Response.WriteLine("						<li>")
                Response.WriteLine("							only one specific record and all the foreign tables columns")
                Response.WriteLine("						</li>")
                Response.WriteLine("						<li>")
                Response.WriteLine("							all the table records and all the foreign tables columns related to the following foreign tables:<br>")
                Response.WriteLine("							<ul>")
                For Each col In Table.ForeignKeys
                    Response.WriteLine("								<li>")
                    Response.WriteLine("									<b>" & col.ForeignTable.Name & "</b> (via the <b>" & col.Name & "</b> column)")
                    Response.WriteLine("								</li>")
                Next
                Response.WriteLine("							</ul>")
                Response.WriteLine("						</li>")
                Response.WriteLine("					</ul>")
                Response.WriteLine("					This stored procedure allows you to get back the data in a resultset or")
                Response.WriteLine("					in an XML stream. This stored procedure returns the following columns:")
                Response.WriteLine("					<ul>")
                ' First lists all of the table's own columns, then a second pass adds the foreign
                ' tables' columns, so the table's own columns always come before any foreign ones.
                For Each col In Table.Columns
                    Response.WriteLine("						<li>")
                    Response.WriteLine("							<b>" & col.Name & "</b>: " & CommonClass.GetExtendedProperty(col, CommonClass.ExtendedPropertyEnum.Olymars_Description))
                    Response.WriteLine("						</li>")
                Next
                ' For each foreign key column, every column of the referenced table is listed with
                ' the foreign key column's name as a prefix and the foreign column's description.
                ' For example, CustomerId referencing Customers(Id, Name) adds CustomerId_Id and
                ' CustomerId_Name; two foreign keys to the same table each produce their own
                ' prefixed set.
                For Each col In Table.Columns
                    If col.IsForeignKey Then
                        For Each col2 In col.ForeignTable.Columns
                            Response.WriteLine("						<li>")
                            Response.WriteLine("							<b>" & col.Name & "_" & col2.Name & "</b>: " & CommonClass.GetExtendedProperty(col2, CommonClass.ExtendedPropertyEnum.Olymars_Description))
                            Response.WriteLine("						</li>")
                        Next
                    End If
                Next
            End If
            ' These closing tags are written whether or not the foreign-key branch ran; when it
            ' did run, they end the SpFull column list and its blockquote.
            Response.WriteLine("					</ul>")
            Response.WriteLine("				</blockquote>")
            ' Closes the MainBody div and the blockquote opened under the Overview title.
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            ' See also repeats the same set of procedures, each with six links into
            ' Stored_Procedures: parameter members, stored procedure members, C# and VB examples,
            ' the T-SQL script, and the #Function anchor inside that script page.
            Response.WriteLine("		<hr>")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			See also:")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<div class=""SeeAlsoBody"">")
            Response.WriteLine("						<li>")
            ' Link file names are the False form of the procedure name followed by a fixed suffix,
            ' such as name_Param_Members.htm, so they resolve only if the target pages carry
            ' exactly those names.
            Response.WriteLine("							[<b>" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "</b>]")
            Response.WriteLine("							<ul>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									Overview on the <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "_Param_Members.htm"">Parameter</a> class members.<br>")
            Response.WriteLine("								</li>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									Overview on the <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "_Sp_Members.htm"">StoredProcedure</a> class members.<br>")
            Response.WriteLine("								</li>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									See a <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "_CS.htm"">Visual C# .NET</a> example on how to call this stored procedure.<br>")
            Response.WriteLine("								</li>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									See a <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "_VB.htm"">Visual Basic .NET</a> example on how to call this stored procedure.<br>")
            Response.WriteLine("								</li>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									Click <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "_SqlScript.htm"">here</a> to see the T-SQL code for this stored procedure.<br>")
            Response.WriteLine("								</li>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									Click <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "_SqlScript.htm#Function"">here</a> to see the T-SQL code for the underlying inline table-valued function.<br>")
            Response.WriteLine("								</li>")
            Response.WriteLine("							</ul>")
            Response.WriteLine("							<br>")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							[<b>" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDisplay, False) & "</b>]")
            Response.WriteLine("							<ul>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									Overview on the <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDisplay, False) & "_Param_Members.htm"">Parameter</a> class members.<br>")
            Response.WriteLine("								</li>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									Overview on the <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDisplay, False) & "_Sp_Members.htm"">StoredProcedure</a> class members.<br>")
            Response.WriteLine("								</li>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									See a <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDisplay, False) & "_CS.htm"">Visual C# .NET</a> example on how to call this stored procedure.<br>")
            Response.WriteLine("								</li>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									See a <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDisplay, False) & "_VB.htm"">Visual Basic .NET</a> example on how to call this stored procedure.<br>")
            Response.WriteLine("								</li>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									Click <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDisplay, False) & "_SqlScript.htm"">here</a> to see the T-SQL code for this stored procedure.<br>")
            Response.WriteLine("								</li>")
            Response.WriteLine("								<li>")
            Response.WriteLine("									Click <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDisplay, False) & "_SqlScript.htm#Function"">here</a> to see the T-SQL code for the underlying inline table-valued function.<br>")
            Response.WriteLine("								</li>")
            ' The SpDisplay item is left open here. The branch below closes it, with a <br> spacer
            ' like the SpSelect item, before adding two more items, and the li written after the
            ' branch closes whichever item comes last.
            Response.WriteLine("							</ul>")

            If Table.HasForeignKey Then
                Response.WriteLine("							<br>")
                Response.WriteLine("						</li>")
                Response.WriteLine("						<li>")
                Response.WriteLine("							[<b>" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelectDisplay, False) & "</b>]")
                Response.WriteLine("							<ul>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									Overview on the <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelectDisplay, False) & "_Param_Members.htm"">Parameter</a> class members.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									Overview on the <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelectDisplay, False) & "_Sp_Members.htm"">StoredProcedure</a> class members.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									See a <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelectDisplay, False) & "_CS.htm"">Visual C# .NET</a> example on how to call this stored procedure.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									See a <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelectDisplay, False) & "_VB.htm"">Visual Basic .NET</a> example on how to call this stored procedure.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									Click <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelectDisplay, False) & "_SqlScript.htm"">here</a> to see the T-SQL code for this stored procedure.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									Click <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelectDisplay, False) & "_SqlScript.htm#Function"">here</a> to see the T-SQL code for the underlying inline table-valued function.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("							</ul>")
                Response.WriteLine("							<br>")
                Response.WriteLine("						</li>")
                Response.WriteLine("						<li>")
                ' SpFull is the last item when foreign keys exist; its li stays open for the
                ' shared closing tag after the branch.
                Response.WriteLine("							[<b>" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpFull, False) & "</b>]")
                Response.WriteLine("							<ul>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									Overview on the <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpFull, False) & "_Param_Members.htm"">Parameter</a> class members.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									Overview on the <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpFull, False) & "_Sp_Members.htm"">StoredProcedure</a> class members.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									See a <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpFull, False) & "_CS.htm"">Visual C# .NET</a> example on how to call this stored procedure.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									See a <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpFull, False) & "_VB.htm"">Visual Basic .NET</a> example on how to call this stored procedure.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									Click <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpFull, False) & "_SqlScript.htm"">here</a> to see the T-SQL code for this stored procedure.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("								<li>")
                Response.WriteLine("									Click <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpFull, False) & "_SqlScript.htm#Function"">here</a> to see the T-SQL code for the underlying inline table-valued function.<br>")
                Response.WriteLine("								</li>")
                Response.WriteLine("							</ul>")
            End If

            ' Closes the last item of the list: SpDisplay when there is no foreign key, and SpFull
            ' otherwise.
            Response.WriteLine("						</li>")
            Response.WriteLine("					</div>")
            Response.WriteLine("				</UL>")
            Response.WriteLine("		</blockquote>")
            ' The footer is written only on success; after an exception the page stops wherever
            ' writing failed.
            HTMLFooter()


        Catch ex As Exception
            ' The exception is written into the page output itself, after whatever partial HTML
            ' was already written: first the short message, then the full ToString with its stack
            ' trace.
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
            ' In design mode the error is shown in a message box and the method then returns
            ' normally instead of failing. Otherwise the exception, already written to the output,
            ' is rethrown to the caller.
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

#End Region

End Class
