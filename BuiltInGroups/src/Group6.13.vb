' Writes one HTML reference page that documents the members of the SqlDataAdapter wrapper class
' generated for a single table. The page is written top to bottom through Response: header,
' overview links, member index, three constructor overloads, the read-only properties, four
' FillDataSet overloads, then the footer. Each signature is written twice, as Visual Basic and as
' C#. Only the foreign-key parameters vary per table, and they are built from table.ForeignKeys by
' the same loop pattern each time. Any exception is written into the same output stream, then
' shown in a message box in design mode or rethrown otherwise.
Option Explicit On
Option Strict On

Imports Olymars.SqlDbScan
Imports Olymars.Executor
Imports Olymars.Executor.Constants
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports BuiltInGroupsExtension

Partial Public Class Group6
	
	''' <summary>
	''' Produces the whole page for one table in a single pass with no return value. Output goes to
	''' Response in the order written, so moving a block moves it on the rendered page. The early
	''' returns below write nothing at all, not even the header or footer.
	''' </summary>
	Sub SqlDataAdapterMembers(ByVal table As Table)
		Try
			' Tables flagged to be ignored get no page; returning here, before HTMLHeader, leaves
			' the output untouched.
			If table.MustBeIgnored Then
				Return
			End If
			
			' A table without a primary key also gets no page, so links to this page from
			' elsewhere would only resolve for keyed tables.
			If table.HasPrimaryKey = False Then
				Return
			End If
			
			' The two calls differ only in the final Boolean. The True result is used in the prose
			' sentences "Create a new instance of ...". The False result is the page title and the
			' C# constructor name, which C# requires to be the bare class name.
			Dim FullName As String = CommonClass.GetSqlDataAdapterClassName(Application, Source, table, True)
			Dim ShortName As String = CommonClass.GetSqlDataAdapterClassName(Application, Source, table, False)
			
			' One Column variable serves every For Each loop in the method. Each loop assigns it
			' afresh, so no value carries from one loop to the next.
			Dim Col As Column
			
			' The header must come before any body markup and is paired with HTMLFooter at the end
			' of the Try block. The "../" argument matches the other relative targets on this
			' page, such as the Data_Classes page one folder up.
			HTMLHeader(ShortName, "Members overview", "../")
			
			' First section: a short overview that points to three companion pages rather than
			' describing the class inline.
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Overview")
			Response.WriteLine("		</div>")
			
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			' The companion page names are built by plain concatenation of table.Name. For a table
			' named Orders the three targets are HowTo_SqlDataAdapterClass_Orders.htm, then the
			' same name with _CS and with _VB before the extension. Renaming those pages elsewhere
			' requires changing these three strings to match.
			Response.WriteLine("			To read an overview on this class, click <a href=""HowTo_SqlDataAdapterClass_" & table.Name & ".htm"">here</a>.<br>")
			Response.WriteLine("			To see an example on how to call this class in Visual C# .NET, click <a href=""HowTo_SqlDataAdapterClass_" & table.Name & "_CS.htm"">here</a>.<br>")
			Response.WriteLine("			To see an example on how to call this class in Visual Basic .NET, click <a href=""HowTo_SqlDataAdapterClass_" & table.Name & "_VB.htm"">here</a>.<br>")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>")
			
			Response.WriteLine("		<hr>")
			
			' Member index: each entry is an in-page link whose fragment must equal a name anchor
			' written further down.
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			All members")
			Response.WriteLine("		</div>")
			
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				<ul>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						<a href=""#CommandTimeOut"">CommandTimeOut</a>")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						<a href=""#ConnectionString"">ConnectionString</a>")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						<a href=""#ConnectionType"">ConnectionType</a>")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			' The single FillDataSet entry points at FillDataSet1, the first of the four overload
			' anchors, so the reader lands at the top of the overload group.
			Response.WriteLine("						<a href=""#FillDataSet1"">FillDataSet</a>")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						<a href=""#SqlDataAdapter"">SqlDataAdapter</a>")
			Response.WriteLine("					</li>")
			Response.WriteLine("				</ul>")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>")
			
			Response.WriteLine("		<hr>")
			
			' This anchor is the target of the "#Constructor" link written in the ConnectionType
			' description, so its name must not change independently.
			Response.WriteLine("		<a name=""Constructor""></a>")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Public Constructors")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")

			' Every signature on the page uses this layout: a gray one-cell table labeled with the
			' language, then the code in a Code div. The Visual Basic table comes first, then C#,
			' with a break between them. Parameter rows are indented with non-breaking spaces
			' because HTML would collapse ordinary spaces.
			Response.WriteLine("			<table style=""background-color: gainsboro;"">")
			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<div class=""SeeAlsoBody"">")
			Response.WriteLine("							[Visual Basic .NET]")
			Response.WriteLine("						</div>")
			Response.WriteLine("						<div class=""Code"">")
			Response.WriteLine("							Public Sub New(<br>")
			Response.WriteLine("							&nbsp;&nbsp;&nbsp;ByVal connectionString As String<br>")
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
			' The C# form needs the class name as the constructor name, so ShortName is inserted
			' here. The Visual Basic form above is always "Sub New" whatever the class is called.
			Response.WriteLine("						public " & ShortName & "(<br>")
			Response.WriteLine("							&nbsp;&nbsp;&nbsp;string connectionString<br>")
			Response.WriteLine("							);<br>")
			Response.WriteLine("						</div>")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")
			Response.WriteLine("			</table>")
			Response.WriteLine("			<br>")

			' Description of the connection-string constructor. FullName is used here, while the
			' signatures use ShortName.
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				Create a new instance of the <b>" & FullName & "</b> class.<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<b>connectionString</b>: A valid connection string to the database.<br>")
			Response.WriteLine("				<br>")
			' The fallback order is documented as configuration file first, then registry. This
			' text only describes the generated class; nothing here enforces that order.
			Response.WriteLine("				If a blank connection string is supplied, the class will search for:<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				&nbsp;&nbsp;First an entry in the configuration file:<br>")
			' Angle brackets are written as &lt; and &gt; so the browser shows the XML snippet as
			' text instead of treating it as tags.
			Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;&lt;configuration&gt;<br>")
			Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;appSettings&gt;<br>")
			' The appSettings key is the database name followed by " ConnectionString". With
			' Application.Database equal to Sales, the key printed is "Sales ConnectionString".
			Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;add key=""" & Application.Database & " ConnectionString"" value=""..."" /&gt;<br>")
			Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&lt;/appSettings&gt;<br>")
			Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;&lt;/configuration&gt;<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				&nbsp;&nbsp;Then the following registry entry:<br>")
			' The registry subkey is likewise named after Application.Database. With Sales, the
			' path shown ends in ConnectionStrings\Sales, and ConnectionString is the value name.
			Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;-Key: HKEY_LOCAL_MACHINE\SOFTWARE\ConnectionStrings\" & Application.Database & "<br>")
			Response.WriteLine("				&nbsp;&nbsp;&nbsp;&nbsp;-String Value: ConnectionString<br>")
			Response.WriteLine("				<br>")
			' Relative link one folder up, consistent with the "../" given to HTMLHeader.
			Response.WriteLine("				A helper function that can build this connection string for you is available. See the <a href=""../Data_Classes/Information.htm"">BuildConnectionString</a> function description.<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				To see the documentation on how to build this connection string,")
			Response.WriteLine("				<a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a><br>")
			Response.WriteLine("			</div>")
			' Each constructor sits in its own blockquote, closed and followed by a break before
			' the next one opens, so the three overloads render as separate indented blocks.
			Response.WriteLine("		</blockquote>")			
			Response.WriteLine("		<br>")			
			Response.WriteLine("		<blockquote>")			
			Response.WriteLine("			<table style=""background-color: gainsboro;"">")
			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<div class=""SeeAlsoBody"">")
			Response.WriteLine("							[Visual Basic .NET]")
			Response.WriteLine("						</div>")
			Response.WriteLine("						<div class=""Code"">")
			' Second constructor overload, taking an existing SqlConnection instead of a string.
			' The layout is identical to the first; only the parameter rows and prose differ.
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
			Response.WriteLine("						public " & ShortName & "(<br>")
			Response.WriteLine("							&nbsp;&nbsp;&nbsp;System.Data.SqlClient.SqlConnection sqlConnection<br>")
			Response.WriteLine("							);<br>")
			Response.WriteLine("						</div>")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")
			Response.WriteLine("			</table>")
			Response.WriteLine("			<br>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				Create a new instance of the <b>" & FullName & "</b> class.<br>")
			Response.WriteLine("				<br>")
			' The prose states that a closed connection is opened for the call and closed
			' afterwards, while an already open one is accepted. This is text on the page; the
			' behavior belongs to the generated class.
			Response.WriteLine("				<b>sqlConnection</b>: A valid <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqlconnectionclasstopic.htm"">SqlConnection</a> object. It can be opened or not. ")
			Response.WriteLine("				If it is not opened, it will be opened when used then closed again after the job is done.<br>")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>")			
			Response.WriteLine("		<br>")			
			Response.WriteLine("		<blockquote>")			
			Response.WriteLine("			<table style=""background-color: gainsboro;"">")
			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<div class=""SeeAlsoBody"">")
			Response.WriteLine("							[Visual Basic .NET]")
			Response.WriteLine("						</div>")
			Response.WriteLine("						<div class=""Code"">")
			' Third constructor overload, taking a SqlTransaction. Its description carries no
			' behavioral notes beyond the parameter.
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
			Response.WriteLine("						public " & ShortName & "(<br>")
			Response.WriteLine("							&nbsp;&nbsp;&nbsp;System.Data.SqlClient.SqlTransaction sqlTransaction<br>")
			Response.WriteLine("							);<br>")
			Response.WriteLine("						</div>")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")
			Response.WriteLine("			</table>")
			Response.WriteLine("			<br>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				Create a new instance of the <b>" & FullName & "</b> class.<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<b>sqlTransaction</b>: A valid <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqltransactionclasstopic.htm"">SqlTransaction</a> object.<br>")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>")			
			
			' Properties section. Each property gets an anchor, a Highlight title, the two
			' signatures and a description, all inside one outer blockquote.
			Response.WriteLine("		<hr>")
								
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Public Property")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			
			' The anchor name matches the "#SqlDataAdapter" entry in the member index.
			Response.WriteLine("			<a name=""SqlDataAdapter""></a>")
			Response.WriteLine("			<div class=""Highlight"">")
			Response.WriteLine("				SqlDataAdapter")
			Response.WriteLine("			</div>")
			Response.WriteLine("			<blockquote>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual Basic .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			' All properties here are documented as ReadOnly in Visual Basic, so the C#
			' counterparts show a getter only.
			Response.WriteLine("								Public ReadOnly Property SqlDataAdapter As System.Data.SqlClient.SqlDataAdapter<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("				<div class=""SeeAlsoBody"">")
			Response.WriteLine("					[Visual C# .NET]")
			Response.WriteLine("				</div>")
			Response.WriteLine("				<div class=""Code"">")
			Response.WriteLine("					public System.Data.SqlClient.SqlDataAdapter SqlDataAdapter { get; };<br>")
			Response.WriteLine("				</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<div class=""MainBody"">")
			Response.WriteLine("					Returns the underlying System.Data.SqlClient.SqlDataAdapter object.")
			Response.WriteLine("				</div>")
			Response.WriteLine("			</blockquote>")
			
			' The anchor matches both the member index and the "#ConnectionType" links written
			' inside the later property descriptions.
			Response.WriteLine("			<a name=""ConnectionType""></a>")
			Response.WriteLine("			<div class=""Highlight"">")
			Response.WriteLine("				ConnectionType")
			Response.WriteLine("			</div>")
			Response.WriteLine("			<blockquote>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual Basic .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			' The property type is qualified by a namespace looked up at generation time with the
			' key "Olymars/DataClassesNamespaceName". If that lookup returns MyApp.Data, the type
			' prints as MyApp.Data.ConnectionType. The same call is repeated for every occurrence
			' on the page instead of being stored in a local, so all mentions use the same key.
			Response.WriteLine("								Public ReadOnly Property ConnectionType As " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual C# .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								public " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType ConnectionType { get; };<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<div class=""MainBody"">")
			Response.WriteLine("					Returns the current type of connection that is going or has been used")
			Response.WriteLine("					against the Sql Server database. It can be:")
			' The four enumeration values are listed by name. The page ties None to no constructor
			' and the other three to the three constructor overloads documented above.
			Response.WriteLine("					<ul>")
			Response.WriteLine("						<li>")
			Response.WriteLine("							" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.None")
			Response.WriteLine("						</li>")
			Response.WriteLine("						<li>")
			Response.WriteLine("							" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString")
			Response.WriteLine("						</li>")
			Response.WriteLine("						<li>")
			Response.WriteLine("							" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection")
			Response.WriteLine("						</li>")
			Response.WriteLine("						<li>")
			Response.WriteLine("							" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlTransaction")
			Response.WriteLine("						</li>")
			Response.WriteLine("					</ul>")
			' The "#Constructor" link jumps back to the constructor anchor at the top of the
			' Public Constructors section.
			Response.WriteLine("					This property is set when you instanciate this class depending on the")
			Response.WriteLine("					overloaded version of the <a href=""#Constructor"">constructor</a> you have used.<br>")
			Response.WriteLine("				</div>")
			Response.WriteLine("			</blockquote>")
			
			' The anchor matches the ConnectionString entry in the member index.
			Response.WriteLine("			<a name=""ConnectionString""></a>")
			Response.WriteLine("			<div class=""Highlight"">")
			Response.WriteLine("				ConnectionString")
			Response.WriteLine("			</div>")
			Response.WriteLine("			<blockquote>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual Basic .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								Public ReadOnly Property ConnectionString As String<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual C# .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								public string ConnectionString { get; };<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<div class=""MainBody"">")
			Response.WriteLine("					Returns the connection string to be used against the ")
			Response.WriteLine("					SQL Server database.<br>")
			Response.WriteLine("					<br>")
			' Each of the three connection properties states which ConnectionType value makes it
			' meaningful. This one pairs with ConnectionType.ConnectionString, again qualified
			' through the namespace lookup.
			Response.WriteLine("					This value is only available if")
			Response.WriteLine("					<a href=""#ConnectionType"">ConnectionType</a> property is equal to <b>" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString</b>.")
			Response.WriteLine("				</div>")
			Response.WriteLine("			</blockquote>")
			
			' Anchor and block for the SqlConnection property, written in the same layout as the
			' other properties.
			Response.WriteLine("			<a name=""SqlConnection""></a>")
			Response.WriteLine("			<div class=""Highlight"">")
			Response.WriteLine("				SqlConnection")
			Response.WriteLine("			</div>")
			Response.WriteLine("			<blockquote>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual Basic .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								Public ReadOnly Property SqlConnection As System.Data.SqlClient.SqlConnection<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual C# .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								public System.Data.SqlClient.SqlConnection SqlConnection { get; };<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<div class=""MainBody"">")
			Response.WriteLine("					Returns the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassTopic.htm"">SqlConnection</a> to be used")
			Response.WriteLine("					against the SQL Server database.<br>")
			Response.WriteLine("					<br>")
			' Pairs this property with ConnectionType.SqlConnection, mirroring the
			' ConnectionString property's wording.
			Response.WriteLine("					This value is only available if")
			Response.WriteLine("					<a href=""#ConnectionType"">ConnectionType</a> property is equal to <b>" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection</b>.")
			Response.WriteLine("				</div>")
			Response.WriteLine("			</blockquote>")
			
			' Anchor and block for the SqlTransaction property, the last property on the page.
			Response.WriteLine("			<a name=""SqlTransaction""></a>")
			Response.WriteLine("			<div class=""Highlight"">")
			Response.WriteLine("				SqlTransaction")
			Response.WriteLine("			</div>")
			Response.WriteLine("			<blockquote>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual Basic .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								Public ReadOnly Property SqlTransaction As System.Data.SqlClient.SqlTransaction<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual C# .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								public System.Data.SqlClient.SqlTransaction SqlTransaction { get; };<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<div class=""MainBody"">")
			Response.WriteLine("					Returns the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlTransactionClassTopic.htm"">SqlTransaction</a> to be used")
			Response.WriteLine("					against the SQL Server database.<br>")
			Response.WriteLine("					<br>")
			' Pairs this property with ConnectionType.SqlTransaction.
			Response.WriteLine("					This value is only available if")
			Response.WriteLine("					<a href=""#ConnectionType"">ConnectionType</a> property is equal to <b>" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlTransaction</b>.")
			Response.WriteLine("				</div>")
			Response.WriteLine("			</blockquote>")
			
			' Closes the outer blockquote that wraps the whole Public Property section.
			Response.WriteLine("		</blockquote>")

			Response.WriteLine("		<hr>")
			
			' Methods section with four FillDataSet overloads, anchored FillDataSet1 to
			' FillDataSet4. After the foreign-key parameters, they take, in order: dataSet alone;
			' dataSet, startRecord and maxRecords; dataSet and tableName; and dataSet, tableName,
			' startRecord and maxRecords.
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Public Method")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<a name=""FillDataSet1""></a>")
			Response.WriteLine("			<div class=""Highlight"">")
			Response.WriteLine("				FillDataSet")
			Response.WriteLine("			</div>")
			Response.WriteLine("			<blockquote>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual Basic .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								Public Sub FillDataSet(<br>")
			' Foreign-key parameters come first, one per entry in table.ForeignKeys and in
			' that collection's order. The C# block below walks the same collection, so both
			' languages show the same parameters in the same order. Spacing is declared inside
			' the If block, so each signature starts again with padding. The first row gets
			' two non-breaking spaces in place of ", ", so its name lines up with the
			' comma-led rows after it. With two foreign keys the rows begin "&nbsp;&nbsp;", ",
			' " and then ", " for dataSet.
			If table.HasForeignKey Then
				Dim Spacing As String = "&nbsp;&nbsp;"
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("								&nbsp;&nbsp;&nbsp;" & Spacing & "ByVal FK_" & CommonClass.GetProperName(Col.Name, True) & " As " & Col.DotNetType.FullSqlTypesEquivalent & "<br>")
					Spacing = ", "
				Next
			End If
			' The fixed parameters follow the foreign-key rows and begin with ", ", continuing the
			' list the loop started. DataSet is passed ByRef in the Visual Basic form and as ref
			' in C#.
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByRef dataSet As System.Data.DataSet<br>")
			Response.WriteLine("								)<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual C# .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								public void FillDataSet(<br>")
			' The C# rows put the type before the name, the reverse of the Visual Basic "ByVal
			' name As type" order. Both take the type from Col.DotNetType.FullSqlTypesEquivalent
			' and the name from GetProperName with an FK_ prefix. If GetProperName returns
			' CustomerID, the Visual Basic row reads "ByVal FK_CustomerID As ..." and the C# row
			' ends in "FK_CustomerID".
			If table.HasForeignKey Then
				Dim Spacing As String = "&nbsp;&nbsp;"
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("								&nbsp;&nbsp;&nbsp;" & Spacing & Col.DotNetType.FullSqlTypesEquivalent & " FK_" & CommonClass.GetProperName(Col.Name, True) & "<br>")
					Spacing = ", "
				Next
			End If
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ref System.Data.DataSet dataSet<br>")
			Response.WriteLine("								);<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<div class=""MainBody"">")
			Response.WriteLine("					Configures the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqldataadapterclasstopic.htm"">SqlDataAdapter</a> and populates the supplied <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatadatasetclasstopic.htm"">DataSet</a>")
			Response.WriteLine("					object. This version will retrieve all the records of the table.<br>")
			Response.WriteLine("					<br>")
			' The default DataSet table name is documented as the database table's own name. Only
			' the overloads without a tableName parameter carry this sentence.
			Response.WriteLine("					By default, the populated table name in the DataSet will")
			Response.WriteLine("					be: <b>" & table.Name & "</b>.<br>")
			Response.WriteLine("					<br>")
			Response.WriteLine("					<br>")
			' Parameter notes, one per foreign key, in the same collection order as the signatures
			' above so the notes line up with the parameters. The description text comes from the
			' column's Olymars_Description extended property via GetExtendedProperty.
			If table.HasForeignKey Then
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("					<b>FK_" & CommonClass.GetProperName(Col.Name, True) & "</b>: Value for this foreign key.<br>")
					Response.WriteLine("					&nbsp;&nbsp;&nbsp;Database description of this parameter: <b>" & CommonClass.GetExtendedProperty(Col, CommonClass.ExtendedPropertyEnum.Olymars_Description) & "</b><br>")
					Response.WriteLine("					<br>")
				Next
			End If
			Response.WriteLine("					<b>dataSet</b>: DataSet to be populated by the SqlDataAdapter.<br>")
			Response.WriteLine("				</div>")

			Response.WriteLine("			</blockquote>")
			Response.WriteLine("			<br>")
			
			' Second overload: the first overload's parameters plus startRecord and maxRecords for
			' paging.
			Response.WriteLine("			<a name=""FillDataSet2""></a>")
			Response.WriteLine("			<div class=""Highlight"">")
			Response.WriteLine("				FillDataSet")
			Response.WriteLine("			</div>")
			Response.WriteLine("			<blockquote>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual Basic .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								Public Sub FillDataSet(<br>")
			' The same foreign-key loop appears in eight signature blocks and in four description
			' blocks in this method. Any change to how foreign-key parameters are named or typed
			' must be repeated in all twelve, or the languages and overloads will disagree.
			If table.HasForeignKey Then
				Dim Spacing As String = "&nbsp;&nbsp;"
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("								&nbsp;&nbsp;&nbsp;" & Spacing & "ByVal FK_" & CommonClass.GetProperName(Col.Name, True) & " As " & Col.DotNetType.FullSqlTypesEquivalent & "<br>")
					Spacing = ", "
				Next
			End If
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByRef dataSet As System.Data.DataSet<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByVal startRecord As Integer<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByVal maxRecords As Integer<br>")
			Response.WriteLine("								)<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual C# .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								public void FillDataSet(<br>")
			If table.HasForeignKey Then
				Dim Spacing As String = "&nbsp;&nbsp;"
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("								&nbsp;&nbsp;&nbsp;" & Spacing & Col.DotNetType.FullSqlTypesEquivalent & " FK_" & CommonClass.GetProperName(Col.Name, True) & "<br>")
					Spacing = ", "
				Next
			End If
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ref System.Data.DataSet dataSet<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, int startRecord<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, int maxRecords<br>")
			Response.WriteLine("								);<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<div class=""MainBody"">")
			Response.WriteLine("					Configures the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqldataadapterclasstopic.htm"">SqlDataAdapter</a> and populates the supplied <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatadatasetclasstopic.htm"">DataSet</a>")
			Response.WriteLine("					object. With this version, you can specify a number and a starting position")
			Response.WriteLine("					for the records you want to retrieve back.<br>")
			Response.WriteLine("					<br>")
			Response.WriteLine("					By default, the populated table name in the DataSet will")
			Response.WriteLine("					be: <b>" & table.Name & "</b>.<br>")
			Response.WriteLine("					<br>")
			Response.WriteLine("					<br>")
			If table.HasForeignKey Then
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("					<b>FK_" & CommonClass.GetProperName(Col.Name, True) & "</b>: Value for this foreign key.<br>")
					Response.WriteLine("					&nbsp;&nbsp;&nbsp;Database description of this parameter: <b>" & CommonClass.GetExtendedProperty(Col, CommonClass.ExtendedPropertyEnum.Olymars_Description) & "</b><br>")
					Response.WriteLine("					<br>")
				Next
			End If
			Response.WriteLine("					<b>dataSet</b>: DataSet to be populated by the SqlDataAdapter.<br>")
			Response.WriteLine("					<br>")
			' The paging parameters are documented as zero-based start and maximum count. Starting
			' at 0 with a maximum of 10 therefore describes the first ten records.
			Response.WriteLine("					<b>startRecord</b>: The zero-based record number to start with.<br>")
			Response.WriteLine("					<br>")
			Response.WriteLine("					<b>maxRecords</b>: The maximum number of records to retrieve.<br>")
			Response.WriteLine("				</div>")
			Response.WriteLine("			</blockquote>")
			Response.WriteLine("			<br>")
			
			' Third overload: replaces the paging parameters with tableName, letting the caller
			' choose the DataSet table name.
			Response.WriteLine("			<a name=""FillDataSet3""></a>")
			Response.WriteLine("			<div class=""Highlight"">")
			Response.WriteLine("				FillDataSet")
			Response.WriteLine("			</div>")
			Response.WriteLine("			<blockquote>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual Basic .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								Public Sub FillDataSet(<br>")
			If table.HasForeignKey Then
				Dim Spacing As String = "&nbsp;&nbsp;"
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("								&nbsp;&nbsp;&nbsp;" & Spacing & "ByVal FK_" & CommonClass.GetProperName(Col.Name, True) & " As " & Col.DotNetType.FullSqlTypesEquivalent & "<br>")
					Spacing = ", "
				Next
			End If
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByRef dataSet As System.Data.DataSet<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByVal tableName As String<br>")
			Response.WriteLine("								)<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual C# .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								public void FillDataSet(<br>")
			If table.HasForeignKey Then
				Dim Spacing As String = "&nbsp;&nbsp;"
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("								&nbsp;&nbsp;&nbsp;" & Spacing & Col.DotNetType.FullSqlTypesEquivalent & " FK_" & CommonClass.GetProperName(Col.Name, True) & "<br>")
					Spacing = ", "
				Next
			End If
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ref System.Data.DataSet dataSet<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, string tableName<br>")
			Response.WriteLine("								);<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			' No default-table-name sentence here, since this overload takes the name from its
			' tableName parameter.
			Response.WriteLine("				<div class=""MainBody"">")
			Response.WriteLine("					Configures the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqldataadapterclasstopic.htm"">SqlDataAdapter</a> and populates the supplied <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatadatasetclasstopic.htm"">DataSet</a>")
			Response.WriteLine("					object. This version will retrieve all the records of the table.<br>")
			Response.WriteLine("					<br>")
			Response.WriteLine("					<br>")
			If table.HasForeignKey Then
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("					<b>FK_" & CommonClass.GetProperName(Col.Name, True) & "</b>: Value for this foreign key.<br>")
					Response.WriteLine("					&nbsp;&nbsp;&nbsp;Database description of this parameter: <b>" & CommonClass.GetExtendedProperty(Col, CommonClass.ExtendedPropertyEnum.Olymars_Description) & "</b><br>")
					Response.WriteLine("					<br>")
				Next
			End If
			Response.WriteLine("					<b>dataSet</b>: DataSet to be populated by the SqlDataAdapter.<br>")
			Response.WriteLine("					<br>")
			Response.WriteLine("					<b>tableName</b>: Table name to be use in the DataSet.<br>")
			Response.WriteLine("				</div>")
			Response.WriteLine("			</blockquote>")
			Response.WriteLine("			<br>")
			
			' Fourth overload: tableName and both paging parameters together, the union of the
			' second and third overloads.
			Response.WriteLine("			<a name=""FillDataSet4""></a>")
			Response.WriteLine("			<div class=""Highlight"">")
			Response.WriteLine("				FillDataSet")
			Response.WriteLine("			</div>")
			Response.WriteLine("			<blockquote>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual Basic .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								Public Sub FillDataSet(<br>")
			If table.HasForeignKey Then
				Dim Spacing As String = "&nbsp;&nbsp;"
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("								&nbsp;&nbsp;&nbsp;" & Spacing & "ByVal FK_" & CommonClass.GetProperName(Col.Name, True) & " As " & Col.DotNetType.FullSqlTypesEquivalent & "<br>")
					Spacing = ", "
				Next
			End If
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByRef dataSet As System.Data.DataSet<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByVal tableName As String<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByVal startRecord As Integer<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByVal maxRecords As Integer<br>")
			Response.WriteLine("								)<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<table style=""background-color: gainsboro;"">")
			Response.WriteLine("					<tr>")
			Response.WriteLine("						<td>")
			Response.WriteLine("							<div class=""SeeAlsoBody"">")
			Response.WriteLine("								[Visual C# .NET]")
			Response.WriteLine("							</div>")
			Response.WriteLine("							<div class=""Code"">")
			Response.WriteLine("								public void FillDataSet(<br>")
			If table.HasForeignKey Then
				Dim Spacing As String = "&nbsp;&nbsp;"
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("								&nbsp;&nbsp;&nbsp;" & Spacing & Col.DotNetType.FullSqlTypesEquivalent & " FK_" & CommonClass.GetProperName(Col.Name, True) & "<br>")
					Spacing = ", "
				Next
			End If
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ref System.Data.DataSet dataSet<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, string tableName<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, int startRecord<br>")
			Response.WriteLine("								&nbsp;&nbsp;&nbsp;, int maxRecords<br>")
			Response.WriteLine("								);<br>")
			Response.WriteLine("							</div>")
			Response.WriteLine("						</td>")
			Response.WriteLine("					</tr>")
			Response.WriteLine("				</table>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<div class=""MainBody"">")
			Response.WriteLine("					Configures the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqldataadapterclasstopic.htm"">SqlDataAdapter</a> and populates the supplied <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatadatasetclasstopic.htm"">DataSet</a>")
			Response.WriteLine("					object. With this version, you can specify a number and a starting")
			Response.WriteLine("					position for the records you want to retrieve back.<br>")
			Response.WriteLine("					<br>")
			Response.WriteLine("					<br>")
			If table.HasForeignKey Then
				For Each Col In CType(table.ForeignKeys, System.Collections.ArrayList)
					Response.WriteLine("					<b>FK_" & CommonClass.GetProperName(Col.Name, True) & "</b>: Value for this foreign key.<br>")
					Response.WriteLine("					&nbsp;&nbsp;&nbsp;Database description of this parameter: <b>" & CommonClass.GetExtendedProperty(Col, CommonClass.ExtendedPropertyEnum.Olymars_Description) & "</b><br>")
					Response.WriteLine("					<br>")
				Next
			End If
			Response.WriteLine("					<b>dataSet</b>: DataSet to be populated by the SqlDataAdapter.<br>")
			Response.WriteLine("					<br>")
			Response.WriteLine("					<b>tableName</b>: Table name to be use in the DataSet.<br>")
			Response.WriteLine("					<br>")
			Response.WriteLine("					<b>startRecord</b>: The zero-based record number to start with.<br>")
			Response.WriteLine("					<br>")
			' The closing div is appended to this final description row with four tab characters
			' instead of being written by its own WriteLine. The resulting markup still closes the
			' MainBody div before the blockquote ends.
			Response.WriteLine("					<b>maxRecords</b>: The maximum number of records to retrieve.<br>" & vbTab & vbTab & vbTab & vbTab & "</div>")
			Response.WriteLine("			</blockquote>")
							
			' Closes the outer blockquote that wraps the Public Method section. HTMLFooter follows
			' immediately.
			Response.WriteLine("		</blockquote>")
			
			' The footer is written only on the normal path. If an exception occurs partway
			' through, the page ends with the error text below and no footer.
			HTMLFooter()
			
		Catch ex As Exception
			' The error report goes into the same stream as the page, after whatever HTML was
			' already written. It gives the short message first, then the full exception text with
			' its stack trace.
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
			' In design mode the exception is shown in a modal box and not rethrown, so the method
			' returns normally. Outside design mode, Throw without an argument rethrows the same
			' exception with its original stack trace, and the caller must handle it.
			If Source.DesignMode Then
				MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Stop)
			Else
				Throw
			End If
		End Try
	End Sub

	
End Class
