' Generates HTML documentation pages for a database table: a page describing every column, a page
' of links on how to insert a record, and an overview of the table's insert stored procedure. It
' also provides functions that return the relative output path of each page. Each page method
' receives a Table and does nothing when MustBeIgnored is set. Otherwise it wraps its body in
' HTMLHeader and HTMLFooter and writes the markup line by line to Response. The page names from
' the _GetName functions must agree with the relative links written into the pages. For example,
' InsertRecord links to Table.Name & "_Overview.htm", which is the file
' HowToInsertOverview_GetName places in the same folder. Errors are written into the output, then
' shown in a dialog in design mode and rethrown otherwise.
Imports System
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath
Imports System.Data.SqlTypes
Imports Olymars.Executor
Imports Olymars.SqlCodeGenDotNet.Utilities
Imports Olymars.SqlDbScan
Imports Olymars.SqlDbScan.Utilities
Imports System.Drawing
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Windows.Forms
Imports BuiltInGroupsExtension


Partial Public Class Group6

    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Column
    Public Sub Column(ByVal Table As Table)
        ' Writes one section per column, in the order Table.Columns yields them. Each section has
        ' an anchor, the description, optional notes and a property table.
        Try

            ' Ignored tables produce no output at all, not even the header and footer.
            If Table.MustBeIgnored Then
                Exit Sub
            End If

            ' "../../" is passed to HTMLHeader, the same prefix every page in this class uses.
            HTMLHeader(Table.Name, "Columns Description", "../../")
            ' Count and Total place a horizontal rule between sections but not after the last one.
            ' With three columns, rules follow sections 1 and 2 only. The CType requires Columns
            ' to be an ArrayList.
            Dim Count As Integer = 0
            Dim Total As Integer = CType(Table.Columns, ArrayList).Count
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				This table has the following columns:")
            Response.WriteLine("			</div>")

            Dim Column As Column
            For Each Column In Table.Columns
                ' The description comes from the Olymars_Description extended property and is
                ' concatenated straight into the markup.
                Dim Description As String = Global.BuiltInGroupsExtension.CommonClass.GetExtendedProperty(Column, CommonClass.ExtendedPropertyEnum.Olymars_Description)
                ' Count is incremented before any output, so at the end of the iteration it equals
                ' the 1-based position of this column.
                Count += 1

                ' The anchor name is the bare column name. This is the fragment that foreign key
                ' links target after "#".
                Response.WriteLine("			<a name=""" & Column.Name & """><span class=""FixedSecondLevelTitle"">[" & Column.Name & "]</span></a>")
                Response.WriteLine("			<br>")
                Response.WriteLine("			<br>")
                Response.WriteLine("			<div class=""MainTitle"">")
                Response.WriteLine("				Overview:")
                Response.WriteLine("			</div>")
                Response.WriteLine("			<blockquote>")
                Response.WriteLine("				<div class=""MainBody"">" & Description & "</div>")
                Response.WriteLine("			</blockquote>")

                ' The Note block is emitted only when at least one of the five flags is set, so
                ' plain columns get no empty Note heading.
                If Column.IsPrimaryKey Or Column.IsIdentity Or Column.IsForeignKey Or Column.IsComputed Or Column.IsTimeStamp Then
                    Response.WriteLine("			<div class=""MainTitle"">")
                    Response.WriteLine("				Note:")
                    Response.WriteLine("			</div>")
                    Response.WriteLine("			<blockquote>")
                    ' The flags are tested independently. A column that is both primary key and
                    ' identity gets two sentences inside the same block.
                    If Column.IsPrimaryKey Then
                        Response.WriteLine("				<div class=""MainBody"">")
                        Response.WriteLine("					This is a <span class=""FixedHighlight"">primary</span> key.")
                        Response.WriteLine("				</div>")
                    End If
                    If Column.IsIdentity Then
                        Response.WriteLine("				<span class=""MainBody"">")
                        Response.WriteLine("					This is a <span class=""FixedHighlight"">identity</span> column.")
                        Response.WriteLine("				</span>")
                    End If
                    If Column.IsForeignKey Then
                        Response.WriteLine("				<span class=""MainBody"">")
                        ' The first link goes to the referenced table's page and the second to its
                        ' primary key column's anchor. Both read a Name, so ForeignTable and
                        ' ForeignPrimaryKey must be set whenever IsForeignKey is true. Otherwise
                        ' the NullReferenceException is handled by the Catch block.
                        Response.WriteLine("					This is a <span class=""FixedHighlight"">foreign</span> key, related to the [<a href=""../Columns/" & Column.ForeignTable.Name & ".htm"">" & Column.ForeignTable.Name & "</a>].[<a href=""" & Column.ForeignTable.Name & ".htm#" & Column.ForeignPrimaryKey.Name & """>" & Column.ForeignPrimaryKey.Name & "</a>] column.")
                        Response.WriteLine("				</span>")
                    End If
                    If Column.IsComputed Then
                        Response.WriteLine("				<span class=""MainBody"">")
                        Response.WriteLine("					This is a <span class=""FixedHighlight"">computed</span> column.")
                        Response.WriteLine("				</span>")
                    End If
                    If Column.IsTimeStamp Then
                        Response.WriteLine("				<span class=""MainBody"">")
                        Response.WriteLine("					This is a <span class=""FixedHighlight"">TimeStamp</span> column.")
                        Response.WriteLine("				</span>")
                    End If
                    Response.WriteLine("			</blockquote>")
                End If

                ' Type, Full Type, Size, Precision and Null allow are always written. Scale,
                ' Default value, the base types and Description are written only when they apply.
                Response.WriteLine("			<div class=""MainTitle"">")
                Response.WriteLine("				Details on this column:")
                Response.WriteLine("			</div>")
                Response.WriteLine("			<blockquote>")
                Response.WriteLine("				<table>")
                Response.WriteLine("					<tr>")
                Response.WriteLine("						<td width=""150px""><div class=""TableHeader"">Property</div></td>")
                Response.WriteLine("						<td width=""300px""><div class=""TableHeader"">Value</div></td>")
                Response.WriteLine("					</tr>")

                Response.WriteLine("					<tr>")
                Response.WriteLine("						<td><div class=""TableRow"">Type</div></td>")
                Response.WriteLine("						<td><div class=""TableRow"">" & Column.SqlType & "</div></td>")
                Response.WriteLine("					</tr>")
                Response.WriteLine("					<tr>")
                Response.WriteLine("						<td><div class=""TableRow"">Full Type</div></td>")
                Response.WriteLine("						<td><div class=""TableRow"">" & Column.SqlFullType & "</div></td>")
                Response.WriteLine("					</tr>")
                Response.WriteLine("					<tr>")
                Response.WriteLine("						<td><div class=""TableRow"">Size</div></td>")
                Response.WriteLine("						<td><div class=""TableRow"">" & Column.Length.ToString & "</div></td>")
                Response.WriteLine("					</tr>")
                Response.WriteLine("					<tr>")
                Response.WriteLine("						<td><div class=""TableRow"">Precision</div></td>")
                Response.WriteLine("						<td><div class=""TableRow"">" & Column.Precision.ToString & "</div></td>")
                Response.WriteLine("					</tr>")

                ' A Scale of -1 means no scale, so the row is left out rather than showing -1.
                If Column.Scale <> -1 Then
                    Response.WriteLine("					<tr>")
                    Response.WriteLine("						<td><div class=""TableRow"">Scale</div></td>")
                    Response.WriteLine("						<td><div class=""TableRow"">" & Column.Scale.ToString & "</div></td>")
                    Response.WriteLine("					</tr>")
                End If

                Response.WriteLine("					<tr>")
                Response.WriteLine("						<td><div class=""TableRow"">Null allow</div></td>")
                Response.WriteLine("						<td><div class=""TableRow"">" & Column.AllowsNull.ToString & "</div></td>")
                Response.WriteLine("					</tr>")

                ' An empty DefaultValue means the column has no default, and the row is omitted.
                If Column.DefaultValue <> "" Then
                    Response.WriteLine("					<tr>")
                    Response.WriteLine("						<td><div class=""TableRow"">Default value</div></td>")
                    Response.WriteLine("						<td><div class=""TableRow"">" & Column.DefaultValue & "</div></td>")
                    Response.WriteLine("					</tr>")
                End If

                ' For a user-defined type, the Type rows show the alias name, so its underlying
                ' base type and full base type are added as extra rows.
                If Column.SqlTypeIsUserDefined Then

                    Response.WriteLine("					<tr>")
                    Response.WriteLine("						<td><div class=""TableRow"">SQL Base Type</div></td>")
                    Response.WriteLine("						<td><div class=""TableRow"">" & Column.SqlBaseType & "</div></td>")
                    Response.WriteLine("					</tr>")
                    Response.WriteLine("					<tr>")
                    Response.WriteLine("						<td><div class=""TableRow"">SQL Base Full Type</div></td>")
                    Response.WriteLine("						<td><div class=""TableRow"">" & Column.SqlBaseFullType & "</div></td>")
                    Response.WriteLine("					</tr>")
                End If

                ' The row appears only when MS_Description exists and its Value differs from the
                ' column name. The AndAlso keeps Value from being read on a missing property.
                If Column.ExtendedProperties("MS_Description") IsNot Nothing AndAlso Column.ExtendedProperties("MS_Description").Value <> Column.Name Then
                    Response.WriteLine("					<tr>")
                    Response.WriteLine("						<td><div class=""TableRow"">Description</div></td>")
                    Response.WriteLine("						<td><div class=""TableRow"">" & Column.ExtendedProperties("MS_Description").Value & "</div></td>")
                    Response.WriteLine("					</tr>")
                End If
                Response.WriteLine("				</table>")
                Response.WriteLine("			</blockquote>")
                Response.WriteLine("		<br>")


                ' With Count at the column's position, this is false only for the last column.
                If Count < Total Then
                    Response.WriteLine("		<hr>")
                End If
            Next

            ' The footer is written once, after all sections. If an exception stops the loop, the
            ' footer is skipped and the error text follows the partial page.
            HTMLFooter()
        Catch ex As Exception

            ' The exception is appended to the generated output, so the failure is visible in the
            ' produced file itself.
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

            ' In design mode the error is only shown in a dialog and then swallowed. In any other
            ' mode it propagates to the caller.
            If Me.Source.DesignMode Then

                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else

                Throw ex
            End If
        End Try
    End Sub


    'InsertRecord_GetName
    Public Function InsertRecord_GetName(ByVal Table As Table) As String
        ' Path of the page written by InsertRecord. Its link to the overview works because
        ' HowToInsertOverview_GetName uses the same HowTo_Insert folder.
        Return "Documentation\Documentation\Tables\HowTo_Insert\" & Table.Name & ".htm"
    End Function

    'InsertRecord
    Public Sub InsertRecord(ByVal Table As Table)
        ' Writes a short page with three links: the insert overview, and the C# and VB examples
        ' for the table's insert stored procedure.
        Try

            If Table.MustBeIgnored Then
                Exit Sub
            End If

            HTMLHeader(Table.Name, "How to insert a new record", "../../")
            Response.WriteLine("			<UL>")
            Response.WriteLine("				<LI>")
            ' Relative link to the sibling page whose path HowToInsertOverview_GetName returns.
            Response.WriteLine("					<div class=""MainBody""><a href=""" & Table.Name & "_Overview.htm"">Overview</a></div>")
            Response.WriteLine("				</LI>")
            Response.WriteLine("				<LI>")
            ' GetSqlObjectName with SpInsert yields the insert procedure name. That name plus _CS
            ' or _VB must match the example pages under Stored_Procedures, two folders up.
            Response.WriteLine("					<div class=""MainBody""><a href=""../../Stored_Procedures/" & Global.BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False) & "_CS.htm"">Using Visual C# .NET</a></div>")
            Response.WriteLine("				</LI>")
            Response.WriteLine("				<LI>")
            Response.WriteLine("					<div class=""MainBody""><a href=""../../Stored_Procedures/" & Global.BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False) & "_VB.htm"">Using Visual Basic .NET</a></div>")
            Response.WriteLine("				</LI>")
            Response.WriteLine("			</UL>")
            HTMLFooter()
        Catch ex As Exception

            ' Same reporting as in Column: the error text goes into the output, then a dialog in
            ' design mode or a rethrow otherwise.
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

            If Me.Source.DesignMode Then

                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else

                Throw ex
            End If
        End Try
    End Sub


    'HowToInsertOverview_GetName
    Public Function HowToInsertOverview_GetName(ByVal Table As Table) As String
        ' Same folder as InsertRecord_GetName, with an _Overview suffix. For example, a table
        ' named Customer gives HowTo_Insert\Customer_Overview.htm.
        Return "Documentation\Documentation\Tables\HowTo_Insert\" & Table.Name & "_Overview.htm"
    End Function

    'HowToInsertOverview
    Public Sub HowToInsertOverview(ByVal Table As Table)
        ' Documents the insert stored procedure in four parts: a list of its parameters with
        ' descriptions, a table of type, default and direction per column, notes on generated
        ' keys, and see-also links.
        Try

            If Table.MustBeIgnored Then
                Exit Sub
            End If

            ' The procedure is looked up under the name GetSqlObjectName builds. When Item returns
            ' Nothing, the method returns before HTMLHeader, so this page gets no content.
            Dim StoredProcedure As StoredProcedure = Me.Application.StoredProcedures.Item(Global.BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False))
            If StoredProcedure Is Nothing Then
                Exit Sub
            End If

            ' Written only after the procedure lookup has succeeded.
            HTMLHeader(Table.Name, "Overview on how to insert a new record", "../../")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				In order to insert a new record in [<a href=""../" & Table.Name & ".htm"">" & Table.Name & "</a>] table, a specific stored procedure was created: [<a href=""../../Stored_Procedures/" & Global.BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False) & ".htm"">" & Global.BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False) & "</a>].")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<br>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				This stored procedure has the following parameters to be supplied before its execution:")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<UL>")

            Dim Column As Column
            For Each Column In Table.Columns
                Dim Description As String = Global.BuiltInGroupsExtension.CommonClass.GetExtendedProperty(Column, CommonClass.ExtendedPropertyEnum.Olymars_Description)
                ' A column is listed only when the procedure has a parameter named "@" plus
                ' GetSPProperName of the column name.
                Dim Parameter As Parameter = StoredProcedure.Parameters.Item("@" & Global.BuiltInGroupsExtension.CommonClass.GetSPProperName(Column.Name))
                If Not Parameter Is Nothing Then
                    Response.WriteLine("					<LI>")
                    Response.WriteLine("						<b>@" & Global.BuiltInGroupsExtension.CommonClass.GetSPProperName(Column.Name) & "</b>:")
                    Response.WriteLine("						<br>")
                    Response.WriteLine("							" & Description)
                    Response.WriteLine("					</LI>")
                    Response.WriteLine("					<br><br>")
                End If
            Next

            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Parameters description")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            ' Parameter table with four columns: name, SQL type, default and direction.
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

            ' Unique records whether any primary key column is an identity or a uniqueidentifier.
            ' It is never reset in the loop, so one such column is enough to show the Note section
            ' later. Identity and UniqueId are reset for each column.
            Dim Unique As Boolean = False
            Dim UniqueId As Boolean
            Dim Identity As Boolean
            For Each Column In Table.Columns
                Identity = False
                UniqueId = False

                If Column.IsPrimaryKey Then
                    ' Identity is checked first, so an identity key is never also counted as
                    ' uniqueidentifier. The comparison expects GetFullBaseType to return the
                    ' bracketed form.
                    If Column.IsIdentity Then
                        Identity = True
                        Unique = True
                    ElseIf Global.BuiltInGroupsExtension.CommonClass.GetFullBaseType(Column) = "[uniqueidentifier]" Then
                        UniqueId = True
                        Unique = True
                    End If
                End If

                Dim sqlType As String
                ' For a base type of [nvarchar], the type is built from SqlType and Precision. For
                ' example, Precision 50 gives SqlType followed by " (50)". Every other type uses
                ' SqlFullType unchanged.
                If Global.BuiltInGroupsExtension.CommonClass.GetBaseType(Column) = "[nvarchar]" Then
                    sqlType = Column.SqlType & " (" & Column.Precision & ")"
                Else
                    sqlType = Column.SqlFullType
                End If

                Response.WriteLine("")
                Response.WriteLine("				<tr>")
                Response.WriteLine("					<td width=""250px"">")
                Response.WriteLine("						<div class=""TableRow"">")
                ' Unlike the list above, this table has a row for every column, whether or not the
                ' procedure has a matching parameter.
                Response.WriteLine("							[@" & Global.BuiltInGroupsExtension.CommonClass.GetSPProperName(Column.Name) & "]")
                Response.WriteLine("						</div>")
                Response.WriteLine("					</td>")
                Response.WriteLine("					<td width=""250px"">")
                Response.WriteLine("						<div class=""TableRow"">")
                Response.WriteLine("							" & sqlType)
                Response.WriteLine("						</div>")
                Response.WriteLine("					</td>")
                Response.WriteLine("					<td width=""200px"">")


                ' Default shows Null for nullable columns and for identity or uniqueidentifier
                ' keys, whose values are generated when not supplied. Identity and UniqueId are
                ' set only for primary keys, so the IsPrimaryKey test adds no further condition.
                If Column.AllowsNull Or (Column.IsPrimaryKey And (Identity Or UniqueId)) Then
                    Response.WriteLine("						<div class=""TableRow"">")
                    Response.WriteLine("							Null")
                    Response.WriteLine("						</div>")
                Else
                    Response.WriteLine("						<div class=""TableRow"">")
                    Response.WriteLine("							&nbsp;")
                    Response.WriteLine("						</div>")
                End If

                Response.WriteLine("					</td>")
                Response.WriteLine("					<td width=""200px"">")
                Response.WriteLine("						<div class=""TableRow"">")

                ' The same generated keys are Input/Output, matching the notes below that tell
                ' callers to read the generated value back from the parameter.
                If Column.IsPrimaryKey And (Identity Or UniqueId) Then
                    Response.WriteLine("							Input/Output")
                Else
                    Response.WriteLine("							Input")
                End If

                Response.WriteLine("						</div>")
                Response.WriteLine("					</td>")
                Response.WriteLine("				</tr>")
            Next

            Response.WriteLine("			</Table>")


            ' The Note list is written only when the loop above found at least one generated key.
            If Unique Then
                Response.WriteLine("			<br>")

                Response.WriteLine("			<div class=""NoteHeader"">")
                Response.WriteLine("				Note:")
                Response.WriteLine("			</div>")
                Response.WriteLine("			<UL>")


                Dim PrimaryKey As Boolean
                Dim UniqueIdPrimaryKey As Boolean
                ' The key kind is recomputed per column instead of reusing earlier flags, this
                ' time with uniqueidentifier tested before identity. Because of the ElseIf, a
                ' column sets at most one of the two flags.
                For Each Column In Table.Columns
                    PrimaryKey = False
                    UniqueIdPrimaryKey = False

                    If Column.IsPrimaryKey Then
                        If Column.IsIdentity Then
                            PrimaryKey = True
                        ElseIf Global.BuiltInGroupsExtension.CommonClass.GetFullBaseType(Column) = "[uniqueidentifier]" Then
                            UniqueIdPrimaryKey = True
                        End If
                    End If

                    If UniqueIdPrimaryKey Then

                        Response.WriteLine("				<div class=""NoteBody"">")
                        Response.WriteLine("					<LI>")
                        ' Note for a uniqueidentifier key: leaving the parameter out lets a new
                        ' value be generated and returned through it.
                        Response.WriteLine("						If you do not supply the parameter [<b>@" & Global.BuiltInGroupsExtension.CommonClass.GetSPProperName(Column.Name) & "</b>], a new [uniqueidentifier] will be automatically generated for you. You can  retrieve this value by reading back the value of this parameter after the stored procedure call.")
                        Response.WriteLine("					</LI>")
                        Response.WriteLine("				</div>")
                        Response.WriteLine("				<br>")
                    ElseIf PrimaryKey Then

                        Response.WriteLine("				<div class=""NoteBody"">")
                        Response.WriteLine("					<LI>")
                        ' Note for an identity key. The text names [int] whatever the column's
                        ' actual type.
                        Response.WriteLine("						If you do not supply the parameter [<b>@" & Global.BuiltInGroupsExtension.CommonClass.GetSPProperName(Column.Name) & "</b>], a new [int] will be automatically generated for you. You can  retrieve this value by reading back the value of this parameter after the stored procedure call.")
                        Response.WriteLine("					</LI>")
                        Response.WriteLine("				</div>")
                        Response.WriteLine("				<br>")
                    End If
                Next

                Response.WriteLine("				</UL>")
            End If

            ' Closes the blockquote opened before the parameter table.
            Response.WriteLine("		</blockquote>")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			See also:")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<ul>")
            Response.WriteLine("				<div class=""SeeAlsoBody"">")

            Response.WriteLine("					<li>")
            ' All see-also links point into Stored_Procedures, two folders up. Each appends a
            ' suffix to the insert procedure name: _Param_Members, _Sp_Members, _CS, _VB or
            ' _SqlScript.
            Response.WriteLine("						Overview on the <a href=""../../Stored_Procedures/" & Global.BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False) & "_Param_Members.htm"">Parameter</a> class members.<br>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						Overview on the <a href=""../../Stored_Procedures/" & Global.BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False) & "_Sp_Members.htm"">StoredProcedure</a> class members.<br>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						See a <a href=""../../Stored_Procedures/" & Global.BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False) & "_CS.htm"">Visual C# .NET</a> example on how to call this stored procedure.<br>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						See a <a href=""../../Stored_Procedures/" & Global.BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False) & "_VB.htm"">Visual Basic .NET</a> example on how to call this stored procedure.<br>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						Click <a href=""../../Stored_Procedures/" & Global.BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpInsert, False) & "_SqlScript.htm"">here</a> to see the T-SQL code for this stored procedure.<br>")
            Response.WriteLine("					</li>")

            Response.WriteLine("				</div>")
            Response.WriteLine("			</ul>")
            Response.WriteLine("		</blockquote>")

            HTMLFooter()
        Catch ex As Exception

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

            ' Same dialog-or-rethrow choice as in Column.
            If Me.Source.DesignMode Then

                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else

                Throw ex
            End If
        End Try
    End Sub

    'UpdateRecord_GetName
    Public Function UpdateRecord_GetName(ByVal Table As Table) As String
        ' Path of the update how-to page, named after the table, in a HowTo_Update folder beside
        ' HowTo_Insert.
        Return "Documentation\Documentation\Tables\HowTo_Update\" & Table.Name & ".htm"
    End Function

End Class
