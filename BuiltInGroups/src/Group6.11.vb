' Generates an HTML help page, written line by line to Response, that teaches how to use a table's
' generated abstract class from Visual C#, and supplies the relative output paths for the C# and
' VB versions of that page. HowToAbstractCS writes the header, an overview linking to the
' underlying select classes and to the sibling pages, then a three-step tutorial whose sample code
' is built from the table's primary keys and non-key columns, and finally the footer. Tables
' marked to be ignored, or that have no primary key, produce no output at all. Any exception is
' dumped into the output, then either shown in a message box in design mode or rethrown.
Imports System.Windows.Forms
Imports BuiltInGroupsExtension

Partial Public Class Group6

    ''' <summary>
    ''' Builds a backslash-separated relative path from the raw table name, so a table named Orders
    ''' maps to Documentation\Documentation\AbstractClasses\Orders_CS.htm.
    ''' </summary>
    Public Function HowToAbstractCS_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\AbstractClasses\" & Table.Name & "_CS.htm"
    End Function

    Public Sub HowToAbstractCS(ByVal Table As Olymars.SqlDbScan.Table)

        Try
            ' Returning here writes nothing, not even the header, so no page content is produced
            ' for an ignored table.
            If Table.MustBeIgnored Then
                Return
            End If
            ' The sample code depends on refreshing a record by its keys, so a keyless table is
            ' skipped. This guard also keeps the Substring call further down from getting a
            ' negative length when the key list is empty.
            If Table.HasPrimaryKey = False Then
                Return
            End If

            ' The database's proper name becomes the assembly file name in the first step, and the
            ' table's proper name becomes part of the Abstract_ class name in the sample. Raw
            ' names are still used for page links.
            Dim DatabaseNameNet As String = CommonClass.GetProperName(Application.Database, True)
            Dim TableNameNet As String = CommonClass.GetProperName(Table.Name, True)

            ' The "../" prefix is passed because this page is written one folder below the
            ' documentation root, in AbstractClasses.
            HTMLHeader(Table.Name, "Using the Abstract class in Visual C# .NET", "../")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">")
            ' The link uses the raw table name and points to a page in the same folder as this
            ' one.
            Response.WriteLine("					This class was generated for the [<a href=""" & Table.Name & ".htm"">" & Table.Name & "</a>] table.")
            Response.WriteLine("					It is located in the")
            Response.WriteLine("					<span class=""FixedHighlight"">")
            Response.WriteLine(CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/AbstractsNamespaceName"))
            Response.WriteLine("					</span>")
            Response.WriteLine("					namespace.<br>")
            Response.WriteLine("					<br>")

            Response.WriteLine("					Please note that this class relies on the following underlying classes:")
            Response.WriteLine("					<ul>")
            Response.WriteLine("						<li>")
            ' Both underlying-class entries link to the same select overview page. They differ
            ' only in the Parameters and StoredProcedures sub-namespace shown as the link text.
            Response.WriteLine("							[<a href=""../Tables/HowTo_Select/" & Table.Name & "_Overview.htm"">" & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".Parameters." & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "</a>]")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							[<a href=""../Tables/HowTo_Select/" & Table.Name & "_Overview.htm"">" & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures." & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "</a>].<br>")
            Response.WriteLine("						</li>")
            Response.WriteLine("					</ul>")
            Response.WriteLine("					<br>")
            ' These relative links point at sibling pages. The VB target follows the same naming
            ' as the path returned by HowToAbstractVB_GetName.
            Response.WriteLine("					To read an overview on this class, click <a href=""../AbstractClasses/" & Table.Name & ".htm"">here</a>.<br>")
            Response.WriteLine("					To see an example on how to call this class in Visual Basic .NET, click <a href=""../AbstractClasses/" & Table.Name & "_VB.htm"">here</a>.")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<br>")
            Response.WriteLine("		</blockquote>")
            Response.WriteLine("		<hr>")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Step by step tutorial")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("				<div class=""MainTitle"">")
            Response.WriteLine("					First Step:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<blockquote>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						If you are in Visual Studio.NET, make a reference to the following")
            Response.WriteLine("						assembly: """ & DatabaseNameNet & ".dll"".")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						If you are using the compiler, be sure to add a ""/r:"" switch pointing")
            Response.WriteLine("						on the following assembly: """ & DatabaseNameNet & ".dll"".")
            Response.WriteLine("					</div>")
            Response.WriteLine("				</blockquote>")
            Response.WriteLine("				<div class=""MainTitle"">")
            Response.WriteLine("					Second Step:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<blockquote>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						add thoses directives at the top of your code:")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<div class=""Code"">")
            ' The "using" lines are built from the configured data-class and abstract namespaces.
            ' The alias "Abstracts" is what the sample code later uses to qualify the class name.
            Response.WriteLine("						using " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ";<br>")
            Response.WriteLine("						using Abstracts = " & CommonClass.GetNamespaceName(Me.Application, Me.Source, "Olymars/AbstractsNamespaceName") & ";<br>")
            Response.WriteLine("						using System.Data.SqlTypes;")
            Response.WriteLine("					</div>")
            Response.WriteLine("				</blockquote>")
            Response.WriteLine("				<div class=""MainTitle"">")
            Response.WriteLine("					Third Step:")
            Response.WriteLine("				</div>")
            Response.WriteLine("				<blockquote>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						Use the Abstract class as described below:")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""Code"">")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							// Let's build a connection string to the database.<br>")
            Response.WriteLine("							// Note: the connection string policy is described <a href=""../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "_CS.htm#Connection"">here</a>.<br>")
            Response.WriteLine("							// <br>")
            Response.WriteLine("							// To see the documentation on how to build this connection string,<br>")
            Response.WriteLine("							// <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a>")
            Response.WriteLine("						</div>")
            ' Passing "CS" asks for the connection string snippet in C# syntax. It is emitted
            ' inside the open Code div so it sits within the sample.
            Call GetConnectionStringCode("CS")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							// Let's instanciate this abstract class and<br>")
            Response.WriteLine("							// specify the connection string to use. We could<br>")
            Response.WriteLine("							// also use the two others overloaded constructors<br>")
            Response.WriteLine("							// that allows us to provide a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassTopic.htm"">SqlConnection</a> or<br>")
            Response.WriteLine("							// a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlTransactionClassTopic.htm"">SqlTransaction</a> instead.")
            Response.WriteLine("						</div>")
            ' The sample variable is NewAC. The Refresh call and the column reads below all refer
            ' to it, so it has to stay consistent with them.
            Response.WriteLine("						Abstracts.Abstract_" & TableNameNet & " NewAC =<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;new Abstracts.Abstract_" & TableNameNet & "(ConnectionString);<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            ' IIf adds a plural "s" only when the table has more than one primary key column.
            Response.WriteLine("							// Now, let's refresh a specific record by providing its primary key" & IIf(Table.PrimaryKeys.Count > 1, "s", "") & ":")
            Response.WriteLine("						</div>")
            Response.WriteLine("						<br>")
            ' One placeholder declaration is written per key column, typed with its SqlTypes
            ' equivalent and named PK_ followed by the proper name with the False flag. The same
            ' naming is reused when building the argument list, so the declared names match the
            ' call.
            For Each CurrentPK As Olymars.SqlDbScan.Column In Table.PrimaryKeys
                Response.WriteLine("						<div class=""FixedComment"">")
                Response.WriteLine("							// TODO: provide a specific value here.")
                Response.WriteLine("						</div>")
                Response.WriteLine("						" & CurrentPK.DotNetType.SqlTypesEquivalent & " PK_" & CommonClass.GetProperName(CurrentPK.Name, False) & " = ...;<br>")
                Response.WriteLine("						<br>")
            Next
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							// Let's now call the 'Refresh()' method to load this record.<br>")
            Response.WriteLine("						</div>")
            ' Builds the Refresh argument list by appending each name followed by ", PK_". For
            ' keys whose proper names are OrderID and LineNo, the string grows from "PK_" to
            ' "PK_OrderID, PK_" and then to "PK_OrderID, PK_LineNo, PK_".
            Dim CPKStr As String = "PK_"
            For Each CurrentPK As Olymars.SqlDbScan.Column In Table.PrimaryKeys
                CPKStr &= CommonClass.GetProperName(CurrentPK.Name, False) & ", PK_"
            Next
            ' Removes the trailing five-character ", PK_" left by the loop, giving "PK_OrderID,
            ' PK_LineNo" in the example above.
            CPKStr = CPKStr.Substring(0, CPKStr.Length - 5)
            Response.WriteLine("						if (NewAC.Refresh(" & CPKStr & ")) {<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// The record was found and we can now access all its fields.")
            Response.WriteLine("						</div>")
            ' Key columns are skipped because they are the Refresh inputs. Each remaining column
            ' gets a sample read of its Col_ property into a local variable, guarded by an IsNull
            ' check.
            For Each CurrentCol As Olymars.SqlDbScan.Column In Table.Columns
                If CurrentCol.IsPrimaryKey = True Then
                    Continue For
                End If
                Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;if (!NewAC.Col_" & CommonClass.GetProperName(CurrentCol.Name, False) & ".IsNull) {<br>")
                Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & CurrentCol.DotNetType.SqlTypesEquivalent & " col_" & CommonClass.GetProperName(CurrentCol.Name, False) & " = NewAC.Col_" & CommonClass.GetProperName(CurrentCol.Name, False) & ";<br>")
                Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;}<br>")
                Response.WriteLine("							<br>")
            Next
            Response.WriteLine("						}<br>")
            Response.WriteLine("						<br>")
            ' The else branch is emitted so the sample also shows the case where Refresh reports
            ' that no record was found.
            Response.WriteLine("						else {<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// No record with such primary key" & IIf(Table.PrimaryKeys.Count > 1, "s", "") & " was found in the database.")
            Response.WriteLine("						</div>")
            Response.WriteLine("						}<br>")
            Response.WriteLine("					</div>")
            Response.WriteLine("			</blockquote>")
            Response.WriteLine("	</blockquote>")

            ' The footer is written only on the success path. When an exception occurs, the
            ' diagnostic block below ends the output instead.
            HTMLFooter()
        Catch e As Exception
            ' The exception message and full text are written into the generated output itself, so
            ' a partly written page shows where generation failed.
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
            ' In design mode the error is shown in a dialog and not propagated, so generation
            ' continues. Otherwise the exception is rethrown to the caller after being logged to
            ' the output.
            If Me.Source.DesignMode = True Then
                MessageBox.Show(e.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw e
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns the Visual Basic counterpart's path in the same folder with an _VB suffix, matching
    ''' the target of the VB link written on the C# page.
    ''' </summary>
    Public Function HowToAbstractVB_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\AbstractClasses\" & Table.Name & "_VB.htm"
    End Function


End Class
