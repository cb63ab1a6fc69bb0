' Writes HTML help pages for one database table: a Visual Basic step-by-step tutorial for the
' table's abstract class, and an overview page for its SqlDataAdapter class, plus functions that
' return the output paths of the adapter pages. Each page writer returns early for tables flagged
' to be ignored or without a primary key. Otherwise it calls HTMLHeader, emits markup through a
' long run of Response.WriteLine calls, and closes with HTMLFooter. All of this uses the
' Application, Source and Response members shared across the partial class. On failure, the
' exception text is written into the same output and is then either shown in a dialog or passed on
' to the caller.
Imports Olymars.SqlDbScan
Imports Olymars.Executor
Imports BuiltInGroupsExtension.CommonClass
Imports BuiltInGroupsExtension.CommonMethods

Partial Public Class Group6

#Region " How To Abstract VB "
    Public Sub HowToAbstractVB(ByVal Table As Table)
        Try
            ' Both exits happen before HTMLHeader, so a skipped table produces no page fragment at
            ' all; the tutorial below needs key columns to build its Refresh call.
            If Table.MustBeIgnored Then Exit Sub
            If False = Table.HasPrimaryKey Then Exit Sub

            ' AssemblyName is the referenced .dll name shown in the first step; AbstractName
            ' becomes the Abstract_ class name in the sample code, so both must match what the
            ' class generators emit.
            Dim AssemblyName As String = GetProperName(Application.Database, True)
            Dim AbstractName As String = GetProperName(Table.Name, True)

            'write header
            HTMLHeader(Table.Name, "Using the Abstract class in Visual Basic .NET", "../")

            'write overview
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">")
            ' The table link is relative to this page's folder and uses the raw table name, not
            ' the cleaned-up name used in code samples.
            Response.WriteLine("					This class was generated for the [<a href=""" & Table.Name & ".htm"">" & Table.Name & "</a>] table.")
            Response.WriteLine("					It is located in the")
            Response.WriteLine("					<span class=""FixedHighlight"">")
            ' The namespace comes from the "Olymars/AbstractsNamespaceName" setting, so the page
            ' follows whatever namespace the generation was configured with.
            Response.WriteLine(GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName"))
            Response.WriteLine("					</span>")
            Response.WriteLine("					namespace.<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					Please note that this class relies on the following underlying classes:")
            Response.WriteLine("					<ul>")
            Response.WriteLine("						<li>")
            ' Both list entries point at the same Select overview page; this one names the
            ' Parameters class and the next names the StoredProcedures class, both for the table's
            ' Select procedure.
            Response.WriteLine("							[<a href=""../Tables/HowTo_Select/" & TABLE.Name & "_Overview.htm"">" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters." & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & "</a>]")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							[<a href=""../Tables/HowTo_Select/" & TABLE.Name & "_Overview.htm"">" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures." & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & "</a>].<br>")
            Response.WriteLine("						</li>")
            Response.WriteLine("					</ul>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					To read an overview on this class, click <a href=""../AbstractClasses/" & Table.Name & ".htm"">here</a>.<br>")
            ' The C# counterpart page shares the file name with a "_CS" suffix.
            Response.WriteLine("					To see an example on how to call this class in Visual C# .NET, click <a href=""../AbstractClasses/" & Table.Name & "_CS.htm"">here</a>.")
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
            Response.WriteLine("						assembly: """ & AssemblyName & ".dll"".")
            Response.WriteLine("					</div>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<div class=""MainBody"">")
            Response.WriteLine("						If you are using the compiler, be sure to add a ""/r:"" switch pointing")
            Response.WriteLine("						on the following assembly: """ & AssemblyName & ".dll"".")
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
            Response.WriteLine("						Imports " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & "<br>")
            ' The "Abstracts" alias must agree with the "Abstracts." prefix used when the sample
            ' instantiates the class further down, or the reader's copied code won't compile.
            Response.WriteLine("						Imports Abstracts = " & GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & "<br>")
            Response.WriteLine("						Imports System.Data.SqlTypes")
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
            Response.WriteLine("							' Let's build a connection string to the database.<br>")
            ' The connection-string policy link targets the "Connection" anchor of the Select
            ' procedure's C# page, even though this page is the VB tutorial.
            Response.WriteLine("							' Note: the connection string policy is described <a href=""../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & "_CS.htm#Connection"">here</a>.<br>")
            Response.WriteLine("							' <br>")
            Response.WriteLine("							' To see the documentation on how to build this connection string,<br>")
            Response.WriteLine("							' <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a>")
            Response.WriteLine("						</div>")
            ' GetConnectionStringCode writes the connection-string sample in VB syntax at this
            ' point, between its explanatory comment and the instantiation that uses
            ' ConnectionString.
            GetConnectionStringCode("VB")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							' Let's instanciate this abstract class and<br>")
            Response.WriteLine("							' specify the connection string to use. We could<br>")
            Response.WriteLine("							' also use the two others overloaded constructors<br>")
            Response.WriteLine("							' that allows us to provide a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassTopic.htm"">SqlConnection</a> or<br>")
            Response.WriteLine("							' a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlTransactionClassTopic.htm"">SqlTransaction</a> instead.")
            Response.WriteLine("						</div>")
            Response.WriteLine("						Dim NewAC As New _<br>")
            Response.WriteLine("						&nbsp;&nbsp;&nbsp;&nbsp;Abstracts.Abstract_" & AbstractName & "(ConnectionString)<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            ' IIf adds the plural only for composite keys: a two-column key gives "primary keys",
            ' a single column gives "primary key"; the same rule is applied to the not-found
            ' message below.
            Response.WriteLine("							' Now, let's refresh a specific record by providing its primary key" & IIf(Table.PrimaryKeys.Count > 1, "s", "") & ":")
            Response.WriteLine("						</div>")
            Response.WriteLine("						<br>")

            Dim Col As Column
            ' One placeholder declaration is emitted per key column, named PK_ plus the cleaned
            ' column name and typed with its System.Data.SqlTypes equivalent; the reader replaces
            ' "..." with real values.
            For Each Col In Table.PrimaryKeys
                Response.WriteLine("						<div class=""FixedComment"">")
                Response.WriteLine("							' TODO: provide a specific value here.")
                Response.WriteLine("						</div>")
                Response.WriteLine("						Dim PK_" & GetProperName(Col.Name, False) & " As " & Col.DotNetType.SqlTypesEquivalent & " = ...<br>")
                Response.WriteLine("						<br>")
            Next

            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							' Let's now call the 'Refresh()' method to load this record.<br>")
            Response.WriteLine("						</div>")

            ' The argument list is built by appending "name, PK_" per key column and then trimming
            ' the trailing ", PK_". For keys A and B, the string grows "PK_" → "PK_A, PK_" →
            ' "PK_A, PK_B, PK_", and cutting the last five characters leaves "PK_A, PK_B". Both
            ' loops walk Table.PrimaryKeys in the same order, so the arguments line up with the
            ' declarations above.
            Dim ParametersNameList As String = "PK_"
            For Each Col In Table.PrimaryKeys
                ParametersNameList &= GetProperName(Col.Name, False) & ", PK_"
            Next
            ' If no column were appended, the three-character "PK_" would be shorter than five and
            ' Substring would throw ArgumentOutOfRangeException, which the Catch below would
            ' report.
            ParametersNameList = ParametersNameList.Substring(0, ParametersNameList.Length - 5)

            ' The sample treats Refresh as returning True when the record was found, so the field
            ' reads go inside the If and the not-found message goes in the Else.
            Response.WriteLine("						If NewAC.Refresh(" & ParametersNameList & ") Then<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' The record was found and we can now access all its fields.")
            Response.WriteLine("						</div>")

            For Each Col In Table.Columns
                ' Key columns are left out because the reader already supplied them; each
                ' remaining field is read only after an IsNull test, so the sample never copies a
                ' null SqlTypes value into its local.
                If False = Col.IsPrimaryKey Then
                    Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;If Not(NewAC.Col_" & GetProperName(Col.Name, False) & ".IsNull) Then<br>")
                    Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Dim Col_" & GetProperName(Col.Name, False) & " As " & Col.DotNetType.SqlTypesEquivalent & " = NewAC.Col_" & GetProperName(Col.Name, False) & "<br>")
                    Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;End If<br>")
                    Response.WriteLine("							<br>")
                End If
            Next

            ' This closes the generated If/Else/End If. The two blockquotes after it close the
            ' "Third Step" block and the tutorial block opened earlier.
            Response.WriteLine("						<br>")
            Response.WriteLine("						Else<br>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						<div class=""FixedComment"">")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;' No record with such primary key" & IIf(Table.PrimaryKeys.Count > 1, "s", "") & " was found in the database.")
            Response.WriteLine("						</div>")
            Response.WriteLine("						<br>")
            Response.WriteLine("						End If<br>")
            Response.WriteLine("			</blockquote>")
            Response.WriteLine("		</blockquote>")

            'write the footer
            HTMLFooter()
        Catch exc As Exception
            ' The failure is written into the generated page itself, first the short message and
            ' then the full exception text, so a broken page shows why it broke.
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
            ' In design mode the error is shown in a dialog and then swallowed, so generation
            ' continues without the footer; otherwise the exception propagates to the caller.
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(exc.ToString, "An error has occured", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            Else
                Throw exc
            End If
        End Try
    End Sub
#End Region
#Region " How To SqlDataAdapter "
    ''' <summary>
    ''' Gives the output path of the page HowToSqlDataAdapter writes; the file name (without the
    ''' _CS/_VB suffix) is the same name the "See also" links use for the language-specific example
    ''' pages.
    ''' </summary>
    Public Function HowToSqlDataAdapter_GetName(ByVal Table As Table) As String
        Return "Documentation\Documentation\SqlDataAdapters\HowTo_SqlDataAdapterClass_" & Table.Name & ".htm"
    End Function
    ''' <summary>
    ''' Builds the overview page for the table's SqlDataAdapter class. It lists the four stored
    ''' procedures the class uses and links to its members page and to the C# and VB example pages.
    ''' </summary>
    Public Sub HowToSqlDataAdapter(ByVal Table As Table)
        Try
            If Table.MustBeIgnored Then Exit Sub
            If False = Table.HasPrimaryKey Then Exit Sub

            ' The page title is the adapter class name returned by GetSqlDataAdapterClassName, not
            ' the table name used in the abstract-class tutorial.
            HTMLHeader(GetSqlDataAdapterClassName(Application, Source, Table, False), "How to use the SqlDataAdapter class", "../")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				This class allows you to build a complete and functional <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqldataadapterclasstopic.htm"">SqlDataAdapter</a>")
            ' The namespace comes from the "Olymars/SqlDataAdaptersNamespaceName" setting,
            ' separate from the data-class and abstract namespaces used elsewhere.
            Response.WriteLine("				for the <b>" & Table.Name & "</b> table. It is located in the <b>" & GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & "</b> namespace.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				The four basic operations (Insert, Update, Delete and Select) are supported.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				It relies on the following stored procedures:<br>")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            ' Each procedure entry links to its own HowTo_Insert, HowTo_Update, HowTo_Delete or
            ' HowTo_Select folder under Tables. The shown name comes from GetSqlObjectName for the
            ' matching SqlObjectType.
            Response.WriteLine("						<a href=""../Tables/HowTo_Insert/" & Table.Name & "_Overview.htm"">" & GetSqlObjectName(Table, SqlObjectType.SpInsert, False) & "</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Tables/HowTo_Update/" & Table.Name & "_Overview.htm"">" & GetSqlObjectName(Table, SqlObjectType.SpUpdate, False) & "</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Tables/HowTo_Delete/" & Table.Name & "_Overview.htm"">" & GetSqlObjectName(Table, SqlObjectType.SpDelete, False) & "</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Tables/HowTo_Select/" & Table.Name & "_Overview.htm"">" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & "</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            ' The FillDataSet link targets an anchor on the members page, whose file name matches
            ' the path returned by SqlDataAdapterMembers_GetName.
            Response.WriteLine("				Once initialized, you can use the <a href=""SqlDataAdapterClass_" & Table.Name & "_Members.htm#FillDataSet"">FillDataSet</a> method")
            Response.WriteLine("				to fill a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatadatasetclasstopic.htm"">DataSet</a> which can, for example, be used with a DataGrid.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				See also:<br>")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""SqlDataAdapterClass_" & Table.Name & "_Members.htm"">Members overview</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""HowTo_SqlDataAdapterClass_" & Table.Name & "_CS.htm"">See a Visual C# .NET example on how to use this class</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""HowTo_SqlDataAdapterClass_" & Table.Name & "_VB.htm"">See a Visual Basic .NET example on how to use this class</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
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
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(exc.ToString, "An error has occured", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            Else
                ' A bare Throw rethrows the caught exception with its original stack trace, after
                ' the text has already been written to the output.
                Throw
            End If
        End Try
    End Sub
#End Region
#Region " SqlDataAdapter Members "
    ''' <summary>
    ''' Returns the members page path in the same SqlDataAdapters folder, so the relative
    ''' "SqlDataAdapterClass_&lt;table&gt;_Members.htm" links on the overview page resolve to it.
    ''' </summary>
    Public Function SqlDataAdapterMembers_GetName(ByVal table As Table) As String
        Return "Documentation\Documentation\SqlDataAdapters\SqlDataAdapterClass_" & table.Name & "_Members.htm"
    End Function
#End Region
End Class
