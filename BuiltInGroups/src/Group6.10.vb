' Generates one HTML help page per table, describing the abstract class generated for that table,
' and writes every line of markup through Response. HowToAbstract skips ignored tables and tables
' without a primary key, then writes its body between HTMLHeader and HTMLFooter. The page lists
' the objects the class relies on, gives an index of column properties plus Refresh and Reset, and
' shows three constructor overloads. It then shows the Refresh signature built from the primary
' key columns and one property section per column. Any exception is written into the output, then
' shown in a message box in design mode or rethrown otherwise.
Imports Olymars.SqlDbScan
Imports Olymars.Executor
Imports System.IO
Imports System.Security.Cryptography
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group6

#Region " HowToAbstract            -DONE "
  ''' <summary>
  ''' Writes the abstract-class page for one table. Its sections come in a fixed order: header,
  ''' dependent objects with language example links, index, constructors, Refresh and Reset, column
  ''' properties, footer. The index near the top links to anchors written further down, so renaming
  ''' an anchor in one place means renaming it in the other. Relative links all start with "../",
  ''' matching the root path handed to HTMLHeader.
  ''' </summary>
  Public Sub HowToAbstract(ByVal Table As Olymars.SqlDbScan.Table)
    ' The whole body, including the early exits, sits inside Try. A failure partway through leaves
    ' the HTML already written in the output, and the error report is appended after it.
    Try
      ' Ignored tables produce no output at all, not even the header or footer. The page for such
      ' a table is empty.
      If Table.MustBeIgnored Then
        Exit Sub
      End If
      ' Refresh needs at least one primary key column to build its parameter list, so tables
      ' without keys are skipped entirely rather than given a page with an empty signature.
      If Table.HasPrimaryKey = False Then
        Exit Sub
      End If
      ' The proper table name is only used in the Refresh description. Everywhere else the raw
      ' Table.Name is used, including every file name in the links.
      Dim strProperTableName As String = GetProperName(Table.Name, True)
      Dim strS As String = ""
      ' Plural suffix for the Refresh text further down. One key gives "primary key", while two or
      ' more keys give "primary keys".
      If Table.PrimaryKeys.Count > 1 Then strS = "s"
      Dim strDBName As String = Application.Database

      ' Opens the page with a title built from the raw table name, a subtitle and the relative
      ' root path. HTMLFooter at the end of the Try closes it, so both must stay paired.
      HTMLHeader(Table.Name & " table", "How to use the associated Abstract class", "../")
      Response.WriteLine("		<div class=""MainTitle"">")
      Response.WriteLine("			Overview")
      Response.WriteLine("		</div>")
      Response.WriteLine("		<blockquote>")
      Response.WriteLine("			<div class=""MainBody"">")
      ' The class name and its namespace both come from the same helpers that the constructor
      ' sections use. The namespace is looked up by the setting key
      ' "Olymars/AbstractsNamespaceName", which is different from the data classes key used
      ' further down.
      Response.WriteLine("				An abstract class is available for the [" & Table.Name & "] table. You can find the <b>" & _
                         GetAbstractClassName(Application, Source, Table, False) & _
                         "</b> class in the <b>" & GetNamespaceName(Application, Source, _
                            "Olymars/AbstractsNamespaceName") & "</b> namespace.<br>")
      Response.WriteLine("				<br>")
      Response.WriteLine("				This class allows you to very easily retrieve a record from the")
      Response.WriteLine("				<b>[" & Table.Name & "]</b> table. This class relies on the following objects:<br><br>")
      ' Two-column table of object names and object types. Each name is a link into a sibling
      ' folder of the help tree, built from the table name or from the generated select procedure
      ' name.
      Response.WriteLine("				<table class=""FixedMainBody"" cellpadding=""7"" cellspacing=""0"" border=""1"">")
      Response.WriteLine("					<tr>")
      Response.WriteLine("						<td>")
      Response.WriteLine("							<b>Object name</b>")
      Response.WriteLine("						</td>")
      Response.WriteLine("						<td>")
      Response.WriteLine("							<b>Object type</b>")
      Response.WriteLine("						</td>")
      Response.WriteLine("					</tr>")
      Response.WriteLine("					<tr>")
      Response.WriteLine("						<td>")
      Response.WriteLine("							<table class=""FixedMainBody"" cellpadding=""2"" cellspacing=""0"" border=""0"">")
      Response.WriteLine("								<tr>")
      Response.WriteLine("									<td align=""right"">")
      Response.WriteLine("										<i>Class</i>:")
      Response.WriteLine("									</td>")
      Response.WriteLine("									<td>")
      ' GetSqlObjectName is called with SqlObjectType.SpSelect and False here and in the rows
      ' below. The link target is the table's select overview page, which is named after the raw
      ' table name.
      Response.WriteLine("										<a href=""../Tables/HowTo_Select/" & Table.Name & "_Overview.htm"">" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & "</a>")
      Response.WriteLine("									</td>")
      Response.WriteLine("								</tr>")
      Response.WriteLine("								<tr>")
      Response.WriteLine("									<td align=""right"">")
      Response.WriteLine("										<i>Namespace</i>:")
      Response.WriteLine("									</td>")
      Response.WriteLine("									<td>")
      ' Namespace text for the data classes comes from the "Olymars/DataClassesNamespaceName"
      ' setting. The same key is read again for the StoredProcedures row, the connection string
      ' helper and the CustomException remark.
      Response.WriteLine("										<a href=""../Data_Classes/Parameters.htm"">" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters</a>")
      Response.WriteLine("									</td>")
      Response.WriteLine("								</tr>")
      Response.WriteLine("							</table>")
      Response.WriteLine("						</td>")
      Response.WriteLine("						<td>")
      Response.WriteLine("							Class")
      Response.WriteLine("						</td>")
      Response.WriteLine("					</tr>")
      Response.WriteLine("					<tr>")
      Response.WriteLine("						<td>")
      Response.WriteLine("							<table class=""FixedMainBody"" cellpadding=""2"" cellspacing=""0"" border=""0"">")
      Response.WriteLine("								<tr>")
      Response.WriteLine("									<td align=""right"">")
      Response.WriteLine("										<i>Class</i>:")
      Response.WriteLine("									</td>")
      Response.WriteLine("									<td>")
      Response.WriteLine("										<a href=""../Tables/HowTo_Select/" & Table.Name & "_Overview.htm"">" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & "</a>")
      Response.WriteLine("									</td>")
      Response.WriteLine("								</tr>")
      Response.WriteLine("								<tr>")
      Response.WriteLine("									<td align=""right"">")
      Response.WriteLine("										<i>Namespace</i>:")
      Response.WriteLine("									</td>")
      Response.WriteLine("									<td>")
      Response.WriteLine("										<a href=""../Data_Classes/StoredProcedures.htm"">" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures</a>")
      Response.WriteLine("									</td>")
      Response.WriteLine("								</tr>")
      Response.WriteLine("							</table>")
      Response.WriteLine("						</td>")
      Response.WriteLine("						<td>")
      Response.WriteLine("							Class")
      Response.WriteLine("						</td>")
      Response.WriteLine("					</tr>")
      Response.WriteLine("					<tr>")
      Response.WriteLine("						<td>")
      ' The stored procedure page is named after the generated object name itself, so the file
      ' name and the link text are produced by the same call.
      Response.WriteLine("							<a href=""../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & ".htm"">" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & "</a>")
      Response.WriteLine("						</td>")
      Response.WriteLine("						<td>")
      Response.WriteLine("							Stored Procedure")
      Response.WriteLine("						</td>")
      Response.WriteLine("					</tr>")
      Response.WriteLine("					<tr>")
      Response.WriteLine("						<td>")
      Response.WriteLine("							<a href=""../Stored_Procedures/" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & ".htm"">" & GetSqlObjectName(Table, SqlObjectType.SpSelect, False) & "</a>")
      Response.WriteLine("						</td>")
      Response.WriteLine("						<td>")
      Response.WriteLine("							Inline table-valued Function")
      Response.WriteLine("						</td>")
      Response.WriteLine("					</tr>")
      Response.WriteLine("				</table>")
      Response.WriteLine("				<br>")
      Response.WriteLine("				<ul>")
      Response.WriteLine("					<li>")
      ' The C# and VB example pages are located by raw table name plus a language suffix, for
      ' example "Orders_CS.htm" and "Orders_VB.htm" for a table named Orders.
      Response.WriteLine("						Click <a href=""../AbstractClasses/" & Table.Name & "_CS.htm"">here</a> to see an example on how to use this class in Visual C# .NET<br>")
      Response.WriteLine("					</li>")
      Response.WriteLine("					<li>")
      Response.WriteLine("						Click <a href=""../AbstractClasses/" & Table.Name & "_VB.htm"">here</a> to see an example on how to use this class in Visual Basic .NET<br>")
      Response.WriteLine("					</li>")
      Response.WriteLine("				</ul>")
      Response.WriteLine("			</div>")
      Response.WriteLine("		</blockquote>")
      Response.WriteLine("		<hr>")
      Response.WriteLine("		<div class=""MainTitle"">")
      Response.WriteLine("			Overview")
      Response.WriteLine("		</div>")
      Response.WriteLine("		<blockquote>")
      Response.WriteLine("			<div class=""MainBody"">")
      ' Start of the index. Each entry points to an anchor written in the properties section at
      ' the end of the method.
      Response.WriteLine("				<ul>")
      ' These two variables are reused by the Refresh loops and by the properties loop below.
      Dim objColumn As Olymars.SqlDbScan.Column
      Dim strProperColumnName As String
      ' The index covers every column, not only the keys, in Table.Columns order. The properties
      ' section iterates the same collection in the same order, so the two lists line up one to
      ' one.
      For Each objColumn In Table.Columns
        strProperColumnName = GetProperName(objColumn.Name, False)
        Response.WriteLine("					<li>")
        ' The anchor name is "Col_" plus GetProperName(objColumn.Name, False). It must be built
        ' exactly as at the anchor definition further down, or the index entry will point nowhere.
        Response.WriteLine("						<a href=""#Col_" & strProperColumnName & """>Col_" & strProperColumnName & "</a>")
        Response.WriteLine("					</li>")
      Next
      Response.WriteLine("					<li>")
      ' "#Refresh" and "#Reset" match the named anchors written before the two method sections
      ' below.
      Response.WriteLine("						<a href=""#Refresh"">Refresh</a>")
      Response.WriteLine("					</li>")
      Response.WriteLine("					<li>")
      Response.WriteLine("						<a href=""#Reset"">Reset</a>")
      Response.WriteLine("					</li>")
      Response.WriteLine("				</ul>")
      Response.WriteLine("			</div>")
      Response.WriteLine("		</blockquote>")
      Response.WriteLine("		<hr>")
      Response.WriteLine("		<div class=""MainTitle"">")
      Response.WriteLine("			Public Instance Constructors")
      Response.WriteLine("		</div>")
      ' Three constructor overloads follow, each shown in VB then in C#, taking a connection
      ' string, a SqlConnection or a SqlTransaction.
      Response.WriteLine("		<blockquote>")
      Response.WriteLine("			<table style=""background-color: gainsboro;"">")
      Response.WriteLine("				<tr>")
      Response.WriteLine("					<td>")
      Response.WriteLine("						<div class=""SeeAlsoBody"">")
      Response.WriteLine("							[Visual Basic .NET]")
      Response.WriteLine("						</div>")
      Response.WriteLine("						<div class=""Code"">")
      Response.WriteLine("							Public Sub New(<br>")
      Response.WriteLine("							&nbsp;&nbsp;&nbsp;ByVal ConnectionString As String<br>")
      Response.WriteLine("							)<br>")
      Response.WriteLine("						</div>")
      Response.WriteLine("					</td>")
      Response.WriteLine("				</tr>")
      Response.WriteLine("			</table>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<table style=""background-color: gainsboro;"">")
      Response.WriteLine("				<tr>")
      Response.WriteLine("					<td>")
      Response.WriteLine("						<div class=""SeeAlsoBody"">")
      Response.WriteLine("							[Visual C# .NET]")
      Response.WriteLine("						</div>")
      Response.WriteLine("						<div class=""Code"">")
      ' C# constructors are written with the abstract class name, while the VB versions use Sub
      ' New. The class name is therefore fetched again here with the same arguments as in the
      ' opening paragraph.
      Response.WriteLine("							public " & _
                         GetAbstractClassName(Application, Source, Table, False) & "(<br>")
      Response.WriteLine("								&nbsp;&nbsp;&nbsp;string ConnectionString<br>")
      Response.WriteLine("								);<br>")
      Response.WriteLine("						</div>")
      Response.WriteLine("					</td>")
      Response.WriteLine("				</tr>")
      Response.WriteLine("			</table>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<div class=""MainBody"">")
      Response.WriteLine("				Create a new instance of the <b>" & _
                         GetAbstractClassName(Application, Source, Table, False) & _
                         "</b> class. You must supply")
      Response.WriteLine("				a valid <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">connection string</a> to the database in order to use this class.<br>")
      Response.WriteLine("				<br>")
      Response.WriteLine("				Please note that you have access to a ""helper"" function that allows you to build VALID connection string fairly easily:<br>")
      Response.WriteLine("				<br>")
      Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;<i>Shared Function</i>: <a href=""../Data_Classes/Information.htm#BuildConnectionString"">BuildConnectionString()</a><br>")
      Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;<i>Class</i>: <b>Information</b><br>")
      Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;<i>Namespace location</i>: <b>" & _
                         GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & _
                         "</b><br>")
      Response.WriteLine("				<br>")
      ' The fallback description is built from Application.Database. With a database named Sales,
      ' the text shows an appSettings key of "Sales ConnectionString" and a registry key ending in
      ' ConnectionStrings\Sales.
      Response.WriteLine("				If a blank connection string is supplied, the class will search for:<br>")
      Response.WriteLine("				<br>")
      Response.WriteLine("				&nbsp;&nbsp;First an entry in the configuration file:<br>")
      Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;&lt;configuration&gt;<br>")
      Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;appSettings&gt;<br>")
      Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;add key=""" & Application.Database & " ConnectionString"" value=""..."" /&gt;<br>")
      Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;/appSettings&gt;<br>")
      Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;&lt;/configuration&gt;<br>")
      Response.WriteLine("				<br>")
      Response.WriteLine("				&nbsp;&nbsp;Then the following registry entry:<br>")
      Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;-Key: HKEY_LOCAL_MACHINE\SOFTWARE\ConnectionStrings\" & Application.Database & "<br>")
      Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;-String Value: ConnectionString<br>")
      Response.WriteLine("				<br>")
      Response.WriteLine("				To see the documentation on how to build this connection string,")
      Response.WriteLine("				<a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a><br>")
      Response.WriteLine("			</div>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<table style=""background-color: gainsboro;"">")
      Response.WriteLine("				<tr>")
      Response.WriteLine("					<td>")
      Response.WriteLine("						<div class=""SeeAlsoBody"">")
      Response.WriteLine("							[Visual Basic .NET]")
      Response.WriteLine("						</div>")
      Response.WriteLine("						<div class=""Code"">")
      Response.WriteLine("							Public Sub New(<br>")
      Response.WriteLine("							&nbsp;&nbsp;&nbsp;ByVal sqlConnection As System.Data.SqlClient.SqlConnection<br>")
      Response.WriteLine("							)<br>")
      Response.WriteLine("						</div>")
      Response.WriteLine("					</td>")
      Response.WriteLine("				</tr>")
      Response.WriteLine("			</table>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<table style=""background-color: gainsboro;"">")
      Response.WriteLine("				<tr>")
      Response.WriteLine("					<td>")
      Response.WriteLine("						<div class=""SeeAlsoBody"">")
      Response.WriteLine("							[Visual C# .NET]")
      Response.WriteLine("						</div>")
      Response.WriteLine("						<div class=""Code"">")
      Response.WriteLine("							public " & _
                         GetAbstractClassName(Application, Source, Table, False) & "(<br>")
      Response.WriteLine("								&nbsp;&nbsp;&nbsp;System.Data.SqlClient.SqlConnection sqlConnection<br>")
      Response.WriteLine("								);<br>")
      Response.WriteLine("						</div>")
      Response.WriteLine("					</td>")
      Response.WriteLine("				</tr>")
      Response.WriteLine("			</table>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<div class=""MainBody"">")
      Response.WriteLine("				Create a new instance of the <b>" & _
                         GetAbstractClassName(Application, Source, Table, False) & _
                         "</b> class. You must supply")
      Response.WriteLine("				a valid <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassTopic.htm"">sqlConnection</a> to the database in order to use this class.")
      Response.WriteLine("				<br><br>")
      ' The null-argument remark is fixed text written for both the SqlConnection and the
      ' SqlTransaction overloads.
      Response.WriteLine("				An <b>ArgumentNullException</b> exception will be thrown if a <b>Null</b> value is provided for sqlConnection.")
      Response.WriteLine("			</div>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<table style=""background-color: gainsboro;"">")
      Response.WriteLine("				<tr>")
      Response.WriteLine("					<td>")
      Response.WriteLine("						<div class=""SeeAlsoBody"">")
      Response.WriteLine("							[Visual Basic .NET]")
      Response.WriteLine("						</div>")
      Response.WriteLine("						<div class=""Code"">")
      Response.WriteLine("							Public Sub New(<br>")
      Response.WriteLine("							&nbsp;&nbsp;&nbsp;ByVal sqlTransaction As System.Data.SqlClient.SqlTransaction<br>")
      Response.WriteLine("							)<br>")
      Response.WriteLine("						</div>")
      Response.WriteLine("					</td>")
      Response.WriteLine("				</tr>")
      Response.WriteLine("			</table>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<table style=""background-color: gainsboro;"">")
      Response.WriteLine("				<tr>")
      Response.WriteLine("					<td>")
      Response.WriteLine("						<div class=""SeeAlsoBody"">")
      Response.WriteLine("							[Visual C# .NET]")
      Response.WriteLine("						</div>")
      Response.WriteLine("						<div class=""Code"">")
      Response.WriteLine("							public " & _
                         GetAbstractClassName(Application, Source, Table, False) & "(<br>")
      Response.WriteLine("								&nbsp;&nbsp;&nbsp;System.Data.SqlClient.SqlTransaction sqlTransaction<br>")
      Response.WriteLine("								);<br>")
      Response.WriteLine("						</div>")
      Response.WriteLine("					</td>")
      Response.WriteLine("				</tr>")
      Response.WriteLine("			</table>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<div class=""MainBody"">")
      Response.WriteLine("				Create a new instance of the <b>" & _
                         GetAbstractClassName(Application, Source, Table, False) & _
                         "</b> class. You must supply")
      Response.WriteLine("				a valid <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlTransactionClassTopic.htm"">sqlTransaction</a> to the database in order to use this class.")
      Response.WriteLine("				<br><br>")
      Response.WriteLine("				An <b>ArgumentNullException</b> exception will be thrown if a <b>Null</b> value is provided sqlTransaction.")
      Response.WriteLine("			</div>")
      Response.WriteLine("			<br>")
      Response.WriteLine("		</blockquote>")
      Response.WriteLine("		<hr>")
      Response.WriteLine("		<div class=""MainTitle"">")
      Response.WriteLine("			Public Instance Methods")
      Response.WriteLine("		</div>")
      Response.WriteLine("		<Blockquote>")
      ' Named anchor targeted by the "#Refresh" index entry above.
      Response.WriteLine("			<a name=""Refresh""></a>")
      Response.WriteLine("			<div class=""Highlight"">")
      Response.WriteLine("				Refresh")
      Response.WriteLine("			</div>")
      Response.WriteLine("			<Blockquote>")
      Response.WriteLine("			<table style=""background-color: gainsboro;"">")
      Response.WriteLine("				<tr>")
      Response.WriteLine("					<td>")
      Response.WriteLine("						<div class=""SeeAlsoBody"">")
      Response.WriteLine("							[Visual Basic .NET]")
      Response.WriteLine("						</div>")
      Response.WriteLine("						<div class=""Code"">")
      ' Write rather than WriteLine keeps the opening line and every parameter on one output line.
      ' Visible line breaks come only from the <br> tags.
      Response.Write("							Public Function Refresh(<br>")
      Dim str As String
      ' str is the separator put in front of each Refresh parameter. The first parameter gets two
      ' non-breaking spaces and every later one gets ", ". This keeps the parameter names lined up
      ' under each other. For keys A and B, the first line starts with five &nbsp; and the second
      ' with three &nbsp; followed by ", ".
      str = "&nbsp;&nbsp;"
      ' Parameters follow Table.PrimaryKeys order, and each is typed with the column's
      ' FullSqlTypesEquivalent. With two keys, the page shows two parameters, and only the second
      ' starts with a comma.
      For Each objColumn In Table.PrimaryKeys
        Response.Write("&nbsp;&nbsp;&nbsp;" & str & "ByVal Col_" & GetProperName(objColumn.Name, False) & " As " & objColumn.DotNetType.FullSqlTypesEquivalent & "<br>")
        str = ", "
      Next
      ' Closes the VB signature. The Boolean return type matches the found or not found behaviour
      ' described below.
      Response.WriteLine(") As Boolean")
      Response.WriteLine("						</div>")
      Response.WriteLine("					</td>")
      Response.WriteLine("				</tr>")
      Response.WriteLine("			</table>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<table style=""background-color: gainsboro;"">")
      Response.WriteLine("				<tr>")
      Response.WriteLine("					<td>")
      Response.WriteLine("						<div class=""SeeAlsoBody"">")
      Response.WriteLine("							[Visual C# .NET]")
      Response.WriteLine("						</div>")
      Response.WriteLine("						<div class=""Code"">")
      Response.Write("							public bool Refresh(<br>")
      ' The separator has to be reset before the C# loop. Otherwise it would still hold ", " from
      ' the VB loop, and the first C# parameter would wrongly start with a comma.
      str = "&nbsp;&nbsp;"
      For Each objColumn In Table.PrimaryKeys
        ' C# order is type then name, the reverse of the VB "ByVal name As type" form above. The
        ' names still use the same Col_ prefix and proper name.
        Response.Write("&nbsp;&nbsp;&nbsp;" & str & objColumn.DotNetType.FullSqlTypesEquivalent & " Col_" & GetProperName(objColumn.Name, False) & "<br>")
        str = ", "
      Next
      Response.WriteLine(");")
      Response.WriteLine("						</div>")
      Response.WriteLine("					</td>")
      Response.WriteLine("				</tr>")
      Response.WriteLine("			</table>")
      Response.WriteLine("				<br>")
      Response.WriteLine("				<div class=""MainBody"">")
      ' The description uses the proper table name, and strS decides between singular and plural
      ' for "primary key".
      Response.WriteLine("					This method allows you to load a specific record of the <b>[" & strProperTableName & "]</b> table.")
      Response.WriteLine("					You must supply the primary key" & strS & " of the record you want to retrieve.<br>")
      Response.WriteLine("					<br>")
      Response.WriteLine("					This method returns <b>True</b> if the corresponding record was found. Otherwise,")
      Response.WriteLine("					it returns <b>False</b>.")
      Response.WriteLine("					<br>")
      Response.WriteLine("					<br>")
      Response.WriteLine("					Once this method is successfully invoked, you have access the various table columns")
      Response.WriteLine("					by using the corresponding properties (See the 'Public Instance Properties' section")
      Response.WriteLine("					below for more information).")
      Response.WriteLine("					<br>")
      Response.WriteLine("					<br>")
      ' IIf picks the plural wording when there is more than one key. A single key gives "a Null
      ' value is", and two or more give "Null values are".
      Response.WriteLine("					An <b>ArgumentNullException</b> is thrown if " & IIf(Table.PrimaryKeys.Count > 1, "<b>Null</b> values are", "a <b>Null</b> value is") & " supplied to this function.<br>")
      Response.WriteLine("					<br>")
      ' The CustomException link points to a fixed page under Data_Classes. The namespace
      ' mentioned is again the data classes namespace.
      Response.WriteLine("					A <a href=""../Data_Classes/CustomException.htm"">CustomException</a> is thrown if a database related exception is thrown from the underlying " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & " classes.")
      Response.WriteLine("				</div>")
      Response.WriteLine("			</Blockquote>")
      ' Named anchor targeted by the "#Reset" index entry. Reset takes no parameters, so its
      ' signature is fixed text in both languages.
      Response.WriteLine("			<a name=""Reset""></a>")
      Response.WriteLine("			<div class=""Highlight"">")
      Response.WriteLine("				Reset")
      Response.WriteLine("			</div>")
      Response.WriteLine("			<Blockquote>")
      Response.WriteLine("			<table style=""background-color: gainsboro;"">")
      Response.WriteLine("				<tr>")
      Response.WriteLine("					<td>")
      Response.WriteLine("						<div class=""SeeAlsoBody"">")
      Response.WriteLine("							[Visual Basic .NET]")
      Response.WriteLine("						</div>")
      Response.WriteLine("						<div class=""Code"">")
      Response.WriteLine("							Public Sub Reset()")
      Response.WriteLine("						</div>")
      Response.WriteLine("					</td>")
      Response.WriteLine("				</tr>")
      Response.WriteLine("			</table>")
      Response.WriteLine("			<br>")
      Response.WriteLine("			<table style=""background-color: gainsboro;"">")
      Response.WriteLine("				<tr>")
      Response.WriteLine("					<td>")
      Response.WriteLine("						<div class=""SeeAlsoBody"">")
      Response.WriteLine("							[Visual C# .NET]")
      Response.WriteLine("						</div>")
      Response.WriteLine("						<div class=""Code"">")
      Response.WriteLine("							public void Reset();")
      Response.WriteLine("						</div>")
      Response.WriteLine("					</td>")
      Response.WriteLine("				</tr>")
      Response.WriteLine("			</table>")
      Response.WriteLine("				<br>")
      Response.WriteLine("				<div class=""MainBody"">")
      Response.WriteLine("					This method allows to clear all the properties previously loaded by")
      Response.WriteLine("					a call to the <b>Refresh</b> method.")
      Response.WriteLine("				</div>")
      Response.WriteLine("			</Blockquote>")
      Response.WriteLine("		</blockquote>")
      Response.WriteLine("		<hr>")
      Response.WriteLine("		<div class=""MainTitle"">")
      Response.WriteLine("			Public Instance Properties")
      Response.WriteLine("		</div>")
      Response.WriteLine("		<Blockquote>")
      ' Filled once per column from the column's Olymars_Description extended property and written
      ' as the bold lead line of that column's section.
      Dim strDescription As String
      ' One section per column, in the same order as the index. Every property is shown read-only
      ' in both VB and C#.
      For Each objColumn In Table.Columns
        strDescription = GetExtendedProperty(objColumn, ExtendedPropertyEnum.Olymars_Description)
        strProperColumnName = GetProperName(objColumn.Name, False)
        ' The anchor definition matching the "#Col_" index links. Its name is built from the same
        ' GetProperName call with False.
        Response.WriteLine("			<a name=""Col_" & strProperColumnName & """></a>")
        Response.WriteLine("			<div class=""Highlight"">")
        Response.WriteLine("				Col_" & strProperColumnName & "")
        Response.WriteLine("			</div>")
        Response.WriteLine("			<Blockquote>")
        Response.WriteLine("				<div class=""MainBody"">")
        Response.WriteLine("					<b>" & strDescription & "</b><br>")
        Response.WriteLine("				</div>")
        Response.WriteLine("				<br>")
        Response.WriteLine("			<table style=""background-color: gainsboro;"">")
        Response.WriteLine("				<tr>")
        Response.WriteLine("					<td>")
        Response.WriteLine("						<div class=""SeeAlsoBody"">")
        Response.WriteLine("							[Visual Basic .NET]")
        Response.WriteLine("						</div>")
        Response.WriteLine("						<div class=""Code"">")
        ' The property type is the column's FullSqlTypesEquivalent, the same type used for the
        ' matching Refresh parameter when the column is a key.
        Response.WriteLine("							Public ReadOnly Property Col_" & strProperColumnName & " As " & objColumn.DotNetType.FullSqlTypesEquivalent)
        Response.WriteLine("						</div>")
        Response.WriteLine("					</td>")
        Response.WriteLine("				</tr>")
        Response.WriteLine("			</table>")
        Response.WriteLine("			<br>")
        Response.WriteLine("			<table style=""background-color: gainsboro;"">")
        Response.WriteLine("				<tr>")
        Response.WriteLine("					<td>")
        Response.WriteLine("						<div class=""SeeAlsoBody"">")
        Response.WriteLine("							[Visual C# .NET]")
        Response.WriteLine("						</div>")
        Response.WriteLine("						<div class=""Code"">")
        Response.WriteLine("							public " & objColumn.DotNetType.FullSqlTypesEquivalent & " Col_" & strProperColumnName & " { get; }")
        Response.WriteLine("						</div>")
        Response.WriteLine("					</td>")
        Response.WriteLine("				</tr>")
        Response.WriteLine("			</table>")
        Response.WriteLine("				<br>")
        Response.WriteLine("				<div class=""MainBody"">")
        ' The raw column name, not the proper name, is shown as the column whose value the
        ' property returns.
        Response.WriteLine("					This property returns the '<b>" & objColumn.Name & "</b>' column value for the current record.")
        ' The Null remark names the property's own type followed by ".Null", so a column of a
        ' given SqlTypes type is documented as returning that type's Null value.
        Response.WriteLine("					If this column value is <a href=""mk:@MSITStore:C:\Program%20Files\Microsoft%20SQL%20Server\80\Tools\Books\acdata.chm::/ac_8_qd_02_8pwy.htm"">Null</a> (in Sql Server context), a <i>" & objColumn.DotNetType.FullSqlTypesEquivalent & ".Null</i> value is returned.")
        Response.WriteLine("					<br>")
        Response.WriteLine("					<br>")
        Response.WriteLine("					For more information on the corresponding column,")
        ' The link to the column detail page combines the raw table name as the file name with the
        ' proper column name as the anchor.
        Response.WriteLine("					click <a href=""../Tables/Column/" & Table.Name & ".htm#" & strProperColumnName & """>here</a>.")
        Response.WriteLine("				</div>")
        Response.WriteLine("			</Blockquote>")
      Next
      Response.WriteLine("		</Blockquote>")

      ' Closes the page opened by HTMLHeader. It is only reached when nothing above has thrown.
      HTMLFooter()

    Catch ex As Exception
      ' A blank line and banner set the error report apart from whatever partial HTML was already
      ' written to Response.
      Response.WriteLine()
      Response.WriteLine("*************************")
      Response.WriteLine(" AN EXCEPTION WAS THROWN")
      Response.WriteLine("*************************")
      ' The short message comes first and then ex.ToString, which includes the exception type and
      ' stack trace.
      Response.WriteLine(ex.Message)
      Response.WriteLine()
      Response.WriteLine("****************")
      Response.WriteLine(" FULL EXCEPTION")
      Response.WriteLine("****************")
      Response.WriteLine(ex.ToString)
      ' In design mode the error is shown in a message box and not thrown further, so the call
      ' returns normally. Outside design mode it is thrown to the caller after being written to
      ' the output.
      If Source.DesignMode = True Then
        System.Windows.Forms.MessageBox.Show(ex.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
      Else
        Throw ex
      End If
    End Try
  End Sub
#End Region


End Class
