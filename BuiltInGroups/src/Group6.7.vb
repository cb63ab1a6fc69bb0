' Builds HTML help pages for a database table, describing how to delete and retrieve its records
' through generated stored procedures. HowToDeleteOverview writes a page for the table's delete
' procedure. It lists the key parameters, tabulates their SQL types and links to related procedure
' pages. SelectRecord writes a short index page for retrieving records. The two _GetName functions
' return the relative output paths for the select pages. Each page writer calls HTMLHeader, then
' Response.WriteLine for the body, then HTMLFooter, and on any exception reports the error in the
' output before either showing it in design mode or rethrowing it.
Imports System
Imports System.Windows.Forms
Imports Olymars.Executor
Imports Olymars.SqlDbScan
Imports Olymars.CodeGen
Imports Olymars.Configuration
Imports BuiltInGroupsExtension
Imports BuiltInGroupsExtension.CommonClass


Partial Public Class Group6

   #Region "Table"

       ''' <summary>
       ''' Produces nothing for an ignored table, a table without a primary key, or one whose delete
       ''' procedure isn't found in Application.StoredProcedures. Otherwise it writes three sections
       ''' in a fixed order: the parameter list, the parameter table with its notes, and the
       ''' see-also links. Primary keys are written before foreign keys in each section.
       ''' </summary>
       Public Sub HowToDeleteOverview(ByVal Table As Olymars.SqlDbScan.Table)
           Try

               ' Both checks come before HTMLHeader, so a skipped table leaves no partial page in
               ' the output.
               If Table.MustBeIgnored Then Return
               If Table.HasPrimaryKey = False Then Return

               ' The procedure name comes from CommonClass.GetSqlObjectName with SpDelete, and
               ' every link below calls it the same way. So the page always points at the
               ' procedure whose parameters it reads here.
               Dim Sp As Olymars.SqlDbScan.StoredProcedure = Application.StoredProcedures(CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDelete, False))

               If Sp Is Nothing Then
                   Exit Sub
               End If

               ' The "../../" prefix matches the links below, which climb two folders to reach
               ' Stored_Procedures; the page is written two levels below that folder's parent, as
               ' in Tables\HowTo_Select.
               HTMLHeader(Table.Name, "Overview on how to delete some records", "../../")
               Response.WriteLine("		<div class=""MainTitle"">")
               Response.WriteLine("			Overview")
               Response.WriteLine("		</div>")
               Response.WriteLine("		<blockquote>")
               Response.WriteLine("			<div class=""MainBody"">")
               Response.WriteLine("				In order to delete some records from [<a href=""../" & Table.Name & ".htm"">" & Table.Name & "</a>] table, a specific stored procedure was created: [<a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDelete, False) & ".htm"">" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDelete, False) & "</a>].")
               Response.WriteLine("			</div>")
               Response.WriteLine("			<br>")
               Response.WriteLine("			<div class=""MainBody"">")
               Response.WriteLine("				This stored procedure has the following parameters to be supplied before its execution:")
               Response.WriteLine("				<br>")
               Response.WriteLine("				<UL>")

               Dim pk As Olymars.SqlDbScan.Column
               Dim Description As String
               Dim Param As Olymars.SqlDbScan.Parameter

               ' A key gets a list item only when the procedure has a parameter named "@" plus
               ' GetSPProperName of the column. When that lookup yields Nothing, the key is
               ' skipped silently. The description text is the column's Olymars_Description
               ' extended property, written as is.
               For Each pk In Table.PrimaryKeys
                   Description = GetExtendedProperty(pk, CommonClass.ExtendedPropertyEnum.Olymars_Description)
                   Param = Sp.Parameters("@" & GetSPProperName(pk.Name))
                   If Param Is Nothing = False Then
                       Response.WriteLine("					<LI>")
                       Response.WriteLine("						<b>@" & GetSPProperName(pk.Name) & "</b>:")
                       Response.WriteLine("						<br>")
                       Response.WriteLine("							" & Description)
                       Response.WriteLine("					</LI>")
                       Response.WriteLine("					<br><br>")
                   End If
               Next

               Dim fk As Olymars.SqlDbScan.Column
               Dim fkdescription As String

               ' Foreign keys that are also primary keys are skipped here because the loop above
               ' has already listed them. Without this check such a column would appear twice.
               If Table.HasForeignKey Then
                   For Each fk In Table.ForeignKeys
                       If fk.IsPrimaryKey = False Then
                           Param = Sp.Parameters("@" & GetSPProperName(fk.Name))
                           If Param Is Nothing = False Then
                               fkdescription = GetExtendedProperty(fk, CommonClass.ExtendedPropertyEnum.Olymars_Description)
                               Response.WriteLine("					<LI>")
                               Response.WriteLine("						<b>@" & GetSPProperName(fk.Name) & "</b>:")
                               Response.WriteLine("						<br>")
                               Response.WriteLine("							" & fkdescription)
                               Response.WriteLine("					</LI>")
                               Response.WriteLine("					<br>")
                           End If
                       End If
                   Next
               End If

               Response.WriteLine("		</blockquote>")
               Response.WriteLine("		<div class=""MainTitle"">")
               Response.WriteLine("			Parameters description")
               Response.WriteLine("		</div>")
               Response.WriteLine("		<blockquote>")
               ' The four header cells use widths of 250, 250, 200 and 200 pixels. Each data row
               ' below must repeat these widths and keep this column order.
               Response.WriteLine("			<Table>")
               Response.WriteLine("				<tr>")
               Response.WriteLine("					<td width=""250px"">")
               Response.WriteLine("						<div class=""TableHeader"">")
               Response.WriteLine("							Parameter")
               Response.WriteLine("						</div>")
               Response.WriteLine("					</td>")
               Response.WriteLine("					<td width=""250px"">")
               Response.WriteLine("						<div class=""TableHeader"">")
               Response.WriteLine("							SQL Type")
               Response.WriteLine("						</div>")
               Response.WriteLine("					</td>")
               Response.WriteLine("					<td width=""200px"">")
               Response.WriteLine("						<div class=""TableHeader"">")
               Response.WriteLine("							Default")
               Response.WriteLine("						</div>")
               Response.WriteLine("					</td>")
               Response.WriteLine("					<td width=""200px"">")
               Response.WriteLine("						<div class=""TableHeader"">")
               Response.WriteLine("							Direction")
               Response.WriteLine("						</div>")
               Response.WriteLine("					</td>")
               Response.WriteLine("				</tr>")

               Dim Type As String
               Dim fkfulltype As String


               ' Unlike the list above, these rows are written for every primary key, with no
               ' check that the procedure has the matching parameter.
               For Each pk In Table.PrimaryKeys
                   ' An nvarchar column is shown as SqlType plus its precision in parentheses. For
                   ' SqlType X with Precision 50 the cell reads "X (50)". Every other type uses
                   ' SqlFullType unchanged. The match is an exact string comparison with the
                   ' bracketed form "[nvarchar]".
                   If GetBaseType(pk) = "[nvarchar]" Then
                       Type = pk.SqlType & " (" & pk.Precision & ")"
                   Else
                       Type = pk.SqlFullType
                   End If
                   Response.WriteLine("")
                   Response.WriteLine("				<tr>")
                   Response.WriteLine("					<td width=""250px"">")
                   Response.WriteLine("						<div class=""TableRow"">")
                   Response.WriteLine("							[@" & GetSPProperName(pk.Name) & "]")
                   Response.WriteLine("						</div>")
                   Response.WriteLine("					</td>")
                   Response.WriteLine("					<td width=""250px"">")
                   Response.WriteLine("						<div class=""TableRow"">")
                   Response.WriteLine("							" & Type)
                   Response.WriteLine("						</div>")
                   Response.WriteLine("					</td>")
                   Response.WriteLine("					<td width=""200px"">")
                   Response.WriteLine("						<div class=""TableRow"">")
                   ' The Default and Direction cells are the fixed texts "Null" and "Input" for
                   ' every row; nothing is read from the procedure's parameter objects.
                   Response.WriteLine("							Null")
                   Response.WriteLine("						</div>")
                   Response.WriteLine("					</td>")
                   Response.WriteLine("					<td width=""200px"">")
                   Response.WriteLine("						<div class=""TableRow"">")
                   Response.WriteLine("							Input")
                   Response.WriteLine("						</div>")
                   Response.WriteLine("					</td>")
                   Response.WriteLine("				</tr>")
               Next

               If Table.HasForeignKey Then
                   For Each fk In Table.ForeignKeys
                       ' This repeats the same skip as the parameter list, so a key column gets
                       ' only one table row.
                       If fk.IsPrimaryKey = False Then
                           If GetBaseType(fk) = "[nvarchar]" Then
                               fkfulltype = fk.SqlType & " (" & fk.Precision & ")"
                           Else
                               fkfulltype = fk.SqlFullType
                           End If
                           Response.WriteLine("")
                           Response.WriteLine("				<tr>")
                           Response.WriteLine("					<td width=""250px"">")
                           Response.WriteLine("						<div class=""TableRow"">")
                           Response.WriteLine("							[@" & GetSPProperName(fk.Name) & "]")
                           Response.WriteLine("						</div>")
                           Response.WriteLine("					</td>")
                           Response.WriteLine("					<td width=""250px"">")
                           Response.WriteLine("						<div class=""TableRow"">")
                           Response.WriteLine("							" & fkfulltype)
                           Response.WriteLine("						</div>")
                           Response.WriteLine("					</td>")
                           Response.WriteLine("					<td width=""200px"">")
                           Response.WriteLine("						<div class=""TableRow"">")
                           Response.WriteLine("							Null")
                           Response.WriteLine("						</div>")
                           Response.WriteLine("					</td>")
                           Response.WriteLine("					<td width=""200px"">")
                           Response.WriteLine("						<div class=""TableRow"">")
                           Response.WriteLine("							Input")
                           Response.WriteLine("						</div>")
                           Response.WriteLine("					</td>")
                           Response.WriteLine("				</tr>")
                       End If
                   Next
               End If

               Response.WriteLine("			</table>")
               Response.WriteLine("			<br>")
               Response.WriteLine("			<div class=""NoteHeader"">")
               Response.WriteLine("				Note:")
               Response.WriteLine("			</div>")
               Response.WriteLine("			<UL>")
               Response.WriteLine("				<div class=""NoteBody"">")

               ' Each primary key gets a note that supplying its parameter deletes the matching
               ' record.
               For Each pk In Table.PrimaryKeys
                   Response.WriteLine("					<LI>")
                   Response.WriteLine("						If you do supply a value for the parameter [<b>@" & GetSPProperName(pk.Name) & "</b>],  the corresponding record will be deleted.")
                   Response.WriteLine("					</LI>")
               Next

               If Table.HasForeignKey Then
                   ' Foreign-key notes say that supplying the parameter deletes every row of this
                   ' table related to the matching record of fk.ForeignTable. This loop has no
                   ' IsPrimaryKey or parameter check, so it runs over all entries of
                   ' Table.ForeignKeys.
                   For Each fk In Table.ForeignKeys
                       Response.WriteLine("					<LI>")
                       Response.WriteLine("						If you do supply a value for the parameter [<b>@" & GetSPProperName(fk.Name) & "</b>],  all the records of [<b>" & Table.Name & "</b>] that are related to the corresponding record of [<b>" & fk.ForeignTable.Name & "</b>] will be deleted.")
                       Response.WriteLine("					</LI>")
                   Next
               End If

               Response.WriteLine("				</div>")
               Response.WriteLine("				<br>")
               Response.WriteLine("			</UL>")
               Response.WriteLine("			<br>")
               Response.WriteLine("		</blockquote>")
               Response.WriteLine("		<div class=""MainTitle"">")
               Response.WriteLine("			See also:")
               Response.WriteLine("		</div>")
               Response.WriteLine("		<blockquote>")
               Response.WriteLine("			<ul>")
               Response.WriteLine("				<div class=""SeeAlsoBody"">")
               Response.WriteLine("					<li>")
               ' The see-also links rely on companion pages named after the delete procedure with
               ' the suffixes _Param_Members, _Sp_Members, _CS, _VB and _SqlScript, all in
               ' Stored_Procedures.
               Response.WriteLine("						Overview on the <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDelete, False) & "_Param_Members.htm"">Parameter</a> class members.<br>")
               Response.WriteLine("					</li>")
               Response.WriteLine("					<li>")
               Response.WriteLine("						Overview on the <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDelete, False) & "_Sp_Members.htm"">StoredProcedure</a> class members.<br>")
               Response.WriteLine("					</li>")
               Response.WriteLine("					<li>")
               Response.WriteLine("						See a <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDelete, False) & "_CS.htm"">Visual C# .NET</a> example on how to call this stored procedure.<br>")
               Response.WriteLine("					</li>")
               Response.WriteLine("					<li>")
               Response.WriteLine("						See a <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDelete, False) & "_VB.htm"">Visual Basic .NET</a> example on how to call this stored procedure.<br>")
               Response.WriteLine("					</li>")
               Response.WriteLine("					<li>")
               Response.WriteLine("						Click <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpDelete, False) & "_SqlScript.htm"">here</a> to see the T-SQL code for this stored procedure.<br>")
               Response.WriteLine("					</li>")
               Response.WriteLine("				</div>")
               Response.WriteLine("			</ul>")
               Response.WriteLine("		</blockquote>")

               ' The footer is written only when the whole body succeeds. After an exception the
               ' output holds the partial page followed by the error text.
               HTMLFooter()

           Catch e As Exception
               ' The message and the full exception, including its stack trace, are written into
               ' the generated output. This leaves a record even when the exception is rethrown
               ' afterwards.
               Response.WriteLine()
               Response.WriteLine("*************************")
               Response.WriteLine(" AN EXCEPTION WAS THROWN")
               Response.WriteLine("*************************")
               Response.WriteLine(e.Message)
               Response.WriteLine()
               Response.WriteLine("****************")
               Response.WriteLine(" FULL EXCEPTION")
               Response.WriteLine("****************")
               Response.WriteLine(e.ToString)
               ' In design mode the error is shown in a message box and swallowed, so generation
               ' goes on. Otherwise it is rethrown.
               If Source.DesignMode Then
                   MessageBox.Show(e.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
               Else
                   ' Throw e rethrows the same exception object, which in .NET resets its stack
                   ' trace to this line. The original trace survives only in the e.ToString text
                   ' written above.
                   Throw e
               End If
           End Try
       End Sub

       ''' <summary>
       ''' Returns a backslash-separated relative path named after the table, inside the
       ''' HowTo_Select folder, for the page SelectRecord writes. For a table named Orders it gives
       ''' Documentation\Documentation\Tables\HowTo_Select\Orders.htm.
       ''' </summary>
       Public Function SelectRecord_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
           Return "Documentation\Documentation\Tables\HowTo_Select\" & Table.Name & ".htm"
       End Function

       ''' <summary>
       ''' Writes a three-link index page: the table's select overview and the C# and VB examples
       ''' for its select procedure. Unlike the delete page, it checks only MustBeIgnored. It writes
       ''' the links even when the table has no primary key or no select procedure, so the targets
       ''' may not exist.
       ''' </summary>
       Public Sub SelectRecord(ByVal Table As Olymars.SqlDbScan.Table)
           Try
               If Table.MustBeIgnored Then Return
               HTMLHeader(Table.Name, "How to retrieve some records", "../../")
               Response.WriteLine("			<UL>")
               Response.WriteLine("				<LI>")
               ' This link is relative to the page's own folder and must match the file name from
               ' HowToSelectOverview_GetName, which is the table name plus "_Overview.htm".
               Response.WriteLine("					<div class=""MainBody""><a href=""" & Table.Name & "_Overview.htm"">Overview</a></div>")
               Response.WriteLine("				</LI>")
               Response.WriteLine("				<LI>")
               ' The example links use the SpSelect procedure name with the _CS and _VB suffixes,
               ' the same naming the delete page uses for its example links.
               Response.WriteLine("					<div class=""MainBody""><a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "_CS.htm"">Using Visual C# .NET</a></div>")
               Response.WriteLine("				</LI>")
               Response.WriteLine("				<LI>")
               Response.WriteLine("					<div class=""MainBody""><a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "_VB.htm"">Using Visual Basic .NET</a></div>")
               Response.WriteLine("				</LI>")
               Response.WriteLine("			</UL>")
               HTMLFooter()
           Catch e As Exception
               ' This handler matches the one in HowToDeleteOverview: error text goes into the
               ' output, then a message box in design mode or a rethrow otherwise.
               Response.WriteLine()
               Response.WriteLine("*************************")
               Response.WriteLine(" AN EXCEPTION WAS THROWN")
               Response.WriteLine("*************************")
               Response.WriteLine(e.Message)
               Response.WriteLine()
               Response.WriteLine("****************")
               Response.WriteLine(" FULL EXCEPTION")
               Response.WriteLine("****************")
               Response.WriteLine(e.ToString)
               If Source.DesignMode Then
                   MessageBox.Show(e.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
               Else
                   Throw e
               End If
           End Try
       End Sub

       ''' <summary>
       ''' Returns the path of the select overview page, in the same folder as the page from
       ''' SelectRecord_GetName. Keeping both in one folder lets SelectRecord link to it by bare
       ''' file name.
       ''' </summary>
       Public Function HowToSelectOverview_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
           Return "Documentation\Documentation\Tables\HowTo_Select\" & Table.Name & "_Overview.htm"
       End Function

   #End Region 'Table

	#Region "PseudoTable"

       #End Region 'PseudoTable

	#Region "ScalarFunction"

       #End Region 'ScalarFunction

	#Region "StoredProcedure"
	#End Region 'StoredProcedure

End Class
