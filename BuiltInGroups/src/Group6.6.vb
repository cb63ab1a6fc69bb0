' Generates the HTML documentation pages that explain how to update or delete a record of a
' database table through its generated stored procedures. Each page method skips the table unless
' it may be documented and has a primary key, then writes the page between an HTMLHeader call and
' an HTMLFooter call. The page text goes out through Response.WriteLine. The _GetName functions
' build the path strings under Documentation\Documentation\Tables, and the pages link to one
' another and to the stored-procedure pages through relative URLs built from Table.Name and
' GetSqlObjectName. A failure is written into the page output, then shown in a message box in
' design mode or rethrown otherwise.
Imports System
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Olymars.Executor
Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group6

    ''' <summary>
    ''' Writes the short update index page: a link to the table's update overview and links to the
    ''' C# and VB examples for the table's update procedure.
    ''' </summary>
    Public Sub UpdateRecord(ByVal Table As Olymars.SqlDbScan.Table)

        Try
            ' Tables flagged to be ignored get no page at all, because the method leaves before
            ' HTMLHeader is called.
            If Table.MustBeIgnored Then
                Exit Sub
            End If

            ' Without a primary key no record can be located for an update, so no page is
            ' produced.
            If Not Table.HasPrimaryKey Then
                Exit Sub
            End If

            ' When every column is part of the key, no non-key column is left to update and the
            ' page is skipped. For example, a table with 2 columns that are both keys gives 2 = 2
            ' and an early exit.
            If Table.PrimaryKeys.Count = Table.Columns.Count Then
                Exit Sub
            End If

            ' The "../../" prefix makes the links relative to the folder two levels up. From
            ' Tables\HowTo_Update it resolves "../../Stored_Procedures/" to
            ' Documentation\Documentation\Stored_Procedures.
            HTMLHeader(Table.Name, "How to update a record", "../../")

            Response.WriteLine("			<UL>")
            Response.WriteLine("				<LI>")
            ' This relative link follows the same Table.Name & "_Overview.htm" pattern that
            ' HowToUpdateOverview_GetName returns, so both must change together.
            Response.WriteLine("					<div class=""MainBody""><a href=""" & Table.Name & "_Overview.htm"">Overview</a></div>")
            Response.WriteLine("				</LI>")
            Response.WriteLine("				<LI>")
            ' The C# and VB example page names are the update procedure's name from
            ' GetSqlObjectName plus the suffix "_CS.htm" or "_VB.htm".
            Response.WriteLine("					<div class=""MainBody""><a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpUpdate, False) & "_CS.htm"">Using Visual C# .NET</a></div>")
            Response.WriteLine("				</LI>")
            Response.WriteLine("				<LI>")
            Response.WriteLine("					<div class=""MainBody""><a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpUpdate, False) & "_VB.htm"">Using Visual Basic .NET</a></div>")
            Response.WriteLine("				</LI>")
            Response.WriteLine("			</UL>")

            ' HTMLFooter closes what HTMLHeader opened, so it is only reached when the whole body
            ' was written without error.
            HTMLFooter()

        Catch ex As Exception
            ' The error banner, the message and the full exception text are written into the page
            ' output, so a partly generated file shows what failed.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString())

            ' In design mode the error is shown in a dialog and swallowed, so generation
            ' continues. Otherwise it is rethrown to the caller.
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns the relative path of the update overview page, which sits in the HowTo_Update folder
    ''' and is named after the table plus "_Overview.htm".
    ''' </summary>
    Public Function HowToUpdateOverview_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\Tables\HowTo_Update\" & Table.Name & "_Overview.htm"
    End Function

    ''' <summary>
    ''' Writes the detailed update overview. It describes each parameter of the table's update
    ''' procedure, gives a parameter table with SQL types and defaults, and lists the required key
    ''' parameters and related links.
    ''' </summary>
    Public Sub HowToUpdateOverview(ByVal Table As Olymars.SqlDbScan.Table)

        Try
            If Table.MustBeIgnored Then
                Exit Sub
            End If

            If Not Table.HasPrimaryKey Then
                Exit Sub
            End If

            ' The procedure is looked up in the scanned application by the name GetSqlObjectName
            ' produces. The parameter descriptions below depend on its real parameter list.
            Dim SqlObject As Olymars.SqlDbScan.StoredProcedure = Application.StoredProcedures.Item(GetSqlObjectName(Table, SqlObjectType.SpUpdate, False))

            ' When no procedure with that name was found, the method writes nothing, not even a
            ' header.
            If SqlObject Is Nothing Then
                Exit Sub
            End If

            HTMLHeader(Table.Name, "Overview on how to update an existing record", "../../")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">In order to update an existing record of this table, a specific stored procedure was created: [<a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpUpdate, False) & ".htm"">" & GetSqlObjectName(Table, SqlObjectType.SpUpdate, False) & "</a>].")
            Response.WriteLine("				With this stored procedure you can update only one of the table column if this is what is wanted. For each column, you can")
            Response.WriteLine("				specify how to treat Null values.")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""MainBody"">This stored procedure has the following parameters to be supplied before its execution:")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<UL>")

            Dim Column As Olymars.SqlDbScan.Column
            Dim Description As String
            Dim Parameter As Olymars.SqlDbScan.Parameter

            ' Columns are matched to procedure parameters by "@" plus the GetSPProperName form of
            ' the column name. A column with no matching parameter is left out of this bulleted
            ' list.
            For Each Column In Table.Columns
                ' The description comes from the column's Olymars_Description extended property
                ' and is written into the HTML as it is.
                Description = GetExtendedProperty(Column, ExtendedPropertyEnum.Olymars_Description)
                Parameter = SqlObject.Parameters.Item("@" & GetSPProperName(Column.Name))

                If Not Parameter Is Nothing Then
                    Response.WriteLine("					<LI>")
                    Response.WriteLine("						<b>@" & GetSPProperName(Column.Name) & "</b>:")
                    Response.WriteLine("						<br>")
                    Response.WriteLine("							" & Description)
                    Response.WriteLine("					</LI>")
                    Response.WriteLine("					<br><br>")

                    ' Only non-key columns get a companion "consider null" flag. Key columns
                    ' identify the row and are not updated, so they have no null-handling option.
                    If Not Column.IsPrimaryKey Then
                        Response.WriteLine("					<LI>")
                        Response.WriteLine("						<b>@" & GetSPConsiderNullParameterName(Column) & "</b>:")
                        Response.WriteLine("						This parameter allows you to specify how to behave if a Null value is affected to")
                        Response.WriteLine("						the <b>@" & GetSPProperName(Column.Name) & "</b> parameter.")
                        Response.WriteLine("						<ul>")
                        Response.WriteLine("							<li>")
                        ' The two bullets spell out the flag's meaning: with the flag False a Null
                        ' argument leaves the column unchanged, and with it True the column is set
                        ' to Null.
                        Response.WriteLine("								If @" & GetSPProperName(Column.Name) & " = Null and @" & GetSPConsiderNullParameterName(Column) & " = False, ")
                        Response.WriteLine("								<b>no change</b> is made to the [" & Column.Name & "] column.")
                        Response.WriteLine("							</li>")
                        Response.WriteLine("							<li>")
                        Response.WriteLine("								If @" & GetSPProperName(Column.Name) & " = Null and @" & GetSPConsiderNullParameterName(Column) & " = True, ")
                        Response.WriteLine("								<b>Null is affected</b> to the [" & Column.Name & "] column.")
                        Response.WriteLine("							</li>")
                        Response.WriteLine("						</ul>")
                        Response.WriteLine("					</LI>")
                        Response.WriteLine("					<br><br>")
                    End If
                End If
            Next

            Response.WriteLine("				</UL>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Parameters description")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("				<Table>")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td width=""250px"">")
            Response.WriteLine("							<div class=""TableHeader"">")
            Response.WriteLine("								Parameter")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("						<td width=""250px"">")
            Response.WriteLine("							<div class=""TableHeader"">")
            Response.WriteLine("								SQL Type")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("						<td width=""200px"">")
            Response.WriteLine("							<div class=""TableHeader"">")
            Response.WriteLine("								Default")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("						<td width=""200px"">")
            Response.WriteLine("							<div class=""TableHeader"">")
            Response.WriteLine("								Direction")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")

            Dim HasComputedPK As Boolean = False
            Dim IsIdentity As Boolean
            Dim IsGuid As Boolean
            Dim SqlValue As String

            ' This second pass adds a row for every column, without the parameter lookup the first
            ' list uses. Each key column gives one row and each non-key column gives two. A table
            ' with 1 key and 3 other columns therefore gives 1 + 3×2 = 7 rows.
            For Each Column In Table.Columns
                IsIdentity = False

                IsGuid = False

                If Column.IsPrimaryKey Then
                    If Column.IsIdentity Then
                        IsIdentity = True
                        HasComputedPK = True
                    ElseIf GetFullBaseType(Column) = "[uniqueidentifier]" Then
                        IsGuid = True
                        HasComputedPK = True
                    End If
                End If

                ' For nvarchar columns the type is shown as Column.SqlType followed by the
                ' precision in parentheses. A precision of 50 gives SqlType & " (50)". All other
                ' types use Column.SqlFullType unchanged.
                If GetBaseType(Column) = "[nvarchar]" Then
                    SqlValue = Column.SqlType & " (" & Column.Precision & ")"
                Else
                    SqlValue = Column.SqlFullType
                End If

                Response.WriteLine("")
                Response.WriteLine("					<tr>")
                Response.WriteLine("						<td width=""250px"">")
                Response.WriteLine("							<div class=""TableRow"">")

                ' The parameter name is shown in square brackets, as "[@" &
                ' GetSPProperName(Column.Name) & "]".
                Response.WriteLine("								[@" & GetSPProperName(Column.Name) & "]")

                Response.WriteLine("							</div>")
                Response.WriteLine("						</td>")
                Response.WriteLine("						<td width=""250px"">")
                Response.WriteLine("							<div class=""TableRow"">")
                Response.WriteLine("								" & SqlValue)
                Response.WriteLine("							</div>")
                Response.WriteLine("						</td>")
                Response.WriteLine("						<td width=""200px"">")

                ' Nullable columns show Null as their default. Other columns show a non-breaking
                ' space, so the cell still renders.
                If Column.AllowsNull Then
                    Response.WriteLine("							<div class=""TableRow"">")
                    Response.WriteLine("								Null")
                    Response.WriteLine("							</div>")
                Else
                    Response.WriteLine("							<div class=""TableRow"">")
                    Response.WriteLine("								&nbsp;")
                    Response.WriteLine("							</div>")
                End If

                Response.WriteLine("						</td>")
                Response.WriteLine("						<td width=""200px"">")
                Response.WriteLine("							<div class=""TableRow"">")
                Response.WriteLine("								Input")
                Response.WriteLine("							</div>")
                Response.WriteLine("						</td>")
                Response.WriteLine("					</tr>")

                ' The extra row documents the bit flag with a default of 0. Given the rules above,
                ' omitting the flag means a Null argument leaves the column unchanged.
                If Not Column.IsPrimaryKey Then
                    Response.WriteLine("					<tr>")
                    Response.WriteLine("						<td width=""250px"">")
                    Response.WriteLine("							<div class=""TableRow"">")

                    Response.WriteLine("								[@" & GetSPConsiderNullParameterName(Column) & "]")

                    Response.WriteLine("							</div>")
                    Response.WriteLine("						</td>")
                    Response.WriteLine("						<td width=""250px"">")
                    Response.WriteLine("							<div class=""TableRow"">")
                    Response.WriteLine("								[bit]")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("						</td>")
                    Response.WriteLine("						<td width=""200px"">")
                    Response.WriteLine("							<div class=""TableRow"">")
                    Response.WriteLine("								0")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("						</td>")
                    Response.WriteLine("						<td width=""200px"">")
                    Response.WriteLine("							<div class=""TableRow"">")
                    Response.WriteLine("								Input")
                    Response.WriteLine("							</div>")
                    Response.WriteLine("						</td>")
                    Response.WriteLine("					</tr>")
                End If
            Next

            Response.WriteLine("				</Table>")

            Response.WriteLine("				<br>")
            Response.WriteLine("				<div class=""NoteHeader"">")
            Response.WriteLine("					Note:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<UL>")
            Response.WriteLine("					<div class=""NoteBody"">")
            Response.WriteLine("						<LI>")
            ' IIf picks the plural when there is more than one key. A Count of 2 gives "keys", and
            ' a Count of 1 gives "key".
            Response.WriteLine("							In order to update a record of this table, you must supply a value for its primary " & IIf(Table.PrimaryKeys.Count > 1, "keys", "key") & ":")
            Response.WriteLine("							<UL>")

            ' Each primary key column is listed as a required parameter. The names use the same
            ' GetSPProperName form as the parameter table above.
            For Each Column In Table.PrimaryKeys
                Response.WriteLine("								<LI>")

                Response.WriteLine("									[<b>@" & GetSPProperName(Column.Name) & "</b>]")

                Response.WriteLine("								</LI>")
            Next

            Response.WriteLine("							</UL>")
            Response.WriteLine("						</LI>")
            Response.WriteLine("					</div>")
            Response.WriteLine("				</UL>")
            Response.WriteLine("		</blockquote>")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			See also:")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<ul>")
            Response.WriteLine("				<div class=""SeeAlsoBody"">")
            Response.WriteLine("					<li>")
            ' Every "see also" link is built from the update procedure's name plus a fixed suffix:
            ' _Param_Members, _Sp_Members, _CS, _VB and _SqlScript. These suffixes must match the
            ' names of the stored-procedure pages.
            Response.WriteLine("						Overview on the <a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpUpdate, False) & "_Param_Members.htm"">Parameter</a> class members.<br>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						Overview on the <a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpUpdate, False) & "_Sp_Members.htm"">StoredProcedure</a> class members.<br>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						See a <a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpUpdate, False) & "_CS.htm"">Visual C# .NET</a> example on how to call this stored procedure.<br>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						See a <a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpUpdate, False) & "_VB.htm"">Visual Basic .NET</a> example on how to call this stored procedure.<br>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						Click <a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpUpdate, False) & "_SqlScript.htm"">here</a> to see the T-SQL code for this stored procedure.<br>")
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
            Response.WriteLine(ex.ToString())

            ' This follows the same error handling as UpdateRecord: a dialog in design mode, a
            ' rethrow otherwise.
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns the relative path of the delete index page, placed in the HowTo_Delete folder and
    ''' named after the table.
    ''' </summary>
    Public Function DeleteRecord_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\Tables\HowTo_Delete\" & Table.Name & ".htm"
    End Function

    ''' <summary>
    ''' Writes the short delete index page, with links to the delete overview and to the C# and VB
    ''' examples for the table's delete procedure.
    ''' </summary>
    Public Sub DeleteRecord(ByVal Table As Olymars.SqlDbScan.Table)

        Try
            If Table.MustBeIgnored Then
                Exit Sub
            End If

            ' Unlike UpdateRecord, this method has no check on the key count, so a table made only
            ' of key columns still gets a delete page.
            If Not Table.HasPrimaryKey Then
                Exit Sub
            End If

            HTMLHeader(Table.Name, "How to delete some records", "../../")

            Response.WriteLine("			<UL>")
            Response.WriteLine("				<LI>")
            ' This page and its overview are both in HowTo_Delete, per DeleteRecord_GetName and
            ' HowToDeleteOverview_GetName. That is why a bare file name is enough for this link.
            Response.WriteLine("					<div class=""MainBody""><a href=""" & Table.Name & "_Overview.htm"">Overview</a></div>")
            Response.WriteLine("				</LI>")
            Response.WriteLine("				<LI>")
            ' These links use the SpDelete object name, so they point to the delete procedure's
            ' example pages rather than the update procedure's.
            Response.WriteLine("					<div class=""MainBody""><a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpDelete, False) & "_CS.htm"">Using Visual C# .NET</a></div>")
            Response.WriteLine("				</LI>")
            Response.WriteLine("				<LI>")
            Response.WriteLine("					<div class=""MainBody""><a href=""../../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpDelete, False) & "_VB.htm"">Using Visual Basic .NET</a></div>")
            Response.WriteLine("				</LI>")
            Response.WriteLine("			</UL>")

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
            Response.WriteLine(ex.ToString())

            ' Errors are handled as in the other page methods: they are written into the output,
            ' then shown in design mode or rethrown otherwise.
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns the relative path of the delete overview page. This is the file that DeleteRecord's
    ''' Overview link points to.
    ''' </summary>
    Public Function HowToDeleteOverview_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\Tables\HowTo_Delete\" & Table.Name & "_Overview.htm"
    End Function

End Class
