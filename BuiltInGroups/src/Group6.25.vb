' Generates two HTML documentation pages: one describes the attribute class that generated data
' classes carry, and one lists the abstract class built for each table. It also supplies relative
' output paths for those pages and for a third page. Each generator writes its markup line by line
' through Response.WriteLine, starting with HTMLHeader and ending with HTMLFooter, so the order of
' the calls is the order of the page. Namespace names come from CommonClass.GetNamespaceName using
' "Olymars/..." keys, and the table list comes from Application.Tables. Both generators trap any
' exception, write its text into the same output, and then either show it in a message box when
' Source.DesignMode is true or rethrow it.
Imports Olymars.SqlDbScan
Imports Olymars.Executor
Imports BuiltInGroupsExtension
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

Partial Public Class Group6

#Region "Members"

#End Region

#Region "OlymarsInformationAttributeOverview"

    ''' <summary>
    ''' Returns the relative path of the page that OlymarsInformationAttributeOverview writes. The
    ''' page sits in Data_Classes, one folder below Abstracts.htm, which is why that sub passes
    ''' "../" to HTMLHeader and links to "../DataClasses.htm"; moving the page means changing both
    ''' prefixes.
    ''' </summary>
    Public Function OlymarsInformationAttributeOverview_GetName() As String
        Return "Documentation/Documentation/Data_Classes/OlymarsInformationAttribute.htm"
    End Function

    ''' <summary>
    ''' Writes the whole attribute page in one pass: header, overview, member index, both
    ''' constructor signatures in two languages, the four read-only properties, then the footer. The
    ''' only value that varies from run to run is the namespace name; every other line is fixed
    ''' text.
    ''' </summary>
    Public Sub OlymarsInformationAttributeOverview()
        ' The header and footer calls sit inside Try as well, so a failure anywhere on the page
        ' reaches the reporting code in the Catch block.
        Try
            ' Header
            ' ******
            HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & " namespace", "OlymarsInformation Attribute", "../")
            ' *********

            ' Overview
            ' ********
            Response.WriteLine("		<div class=""MainTitle"">")
            ' The "Overview" title is the first body content after HTMLHeader, which receives the
            ' namespace name with " namespace" appended, the page title and the "../" prefix that
            ' matches the page's folder depth.
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				This class, which derives from the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemattributeclasstopic.htm"">System.Attribute</a> class, contains all the information")
            Response.WriteLine("				needed to be synchronized between the database schema and the generated code. If the assembly")
            Response.WriteLine("				is compiled with either the /define:<b>OLYMARS_DEBUG</b> or the /define:<b>OLYMARS_ATTRIBUTE</b> flags, this")
            Response.WriteLine("				class will be included in all the classes that make a database access.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				Furthermore, if the assembly was compiled with /define:<b>OLYMARS_DEBUG</b> flag, a check is made each time you use one of the class. This call verifies that the current SQL object")
            Response.WriteLine("				version is in sync with the one stored in the attribute of the class. If the version numbers are not in sync anymore, an exception is thrown.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				However, if you know that your code is not in sync anymore with the database schema but you want to be able to run the code anyway, you can do so by adding a <b>new key in the configuration file</b>:<br>")
            Response.WriteLine("				<blockquote>")
            ' The sample configuration is escaped with &lt; and &gt; so the browser shows the XML
            ' as text. Raw angle brackets would be parsed as unknown tags and the sample would
            ' vanish from the page.
            Response.WriteLine("					&lt;?xml version=""1.0"" encoding=""utf-8"" ?&gt;<br>")
            Response.WriteLine("					&lt;configuration&gt;<br>")
            Response.WriteLine("						&nbsp;&nbsp;&lt;appSettings&gt;<br>")
            ' The key and the False value are only sample text written onto the page; nothing in
            ' this generator reads OlymarsDebugCheck.
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;&lt;add key=""OlymarsDebugCheck"" value=""False"" /&gt;<br>")
            Response.WriteLine("						&nbsp;&nbsp;&lt;/appSettings&gt;<br>")
            Response.WriteLine("					&lt;/configuration&gt;")
            Response.WriteLine("				</blockquote>")
            Response.WriteLine("				<br>")
            ' The namespace name is fetched again with the same key as the header, so the link
            ' text and the page title show the same name; the href climbs one folder because the
            ' page lives in Data_Classes.
            Response.WriteLine("				This class is located in the '<a href=""../DataClasses.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & "</a>' namespace.")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            ' ********

            ' All members
            ' ***********
            Response.WriteLine("		<hr>")
            ' The member index links to in-page anchors by name. Each href here, such as
            ' "#DeveloperName", must match a name attribute written in the Public Property
            ' section, or that link has no target.
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			All members")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				<ul>")

            ' Items follow the order of the property blocks further down. Adding a property means
            ' adding both an item here and a block with a matching anchor.
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#DeveloperName"">DeveloperName</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#GeneratedOn"">GeneratedOn</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#SqlObjectDependancyName"">SqlObjectDependancyName</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#SqlObjectDependancyRevision"">SqlObjectDependancyRevision</a>")
            Response.WriteLine("					</li>")

            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            ' ***********

            ' Public Instance Constructors
            ' ****************************
            Response.WriteLine("		<hr>")
            ' No item in the member index points to this anchor; it only marks the start of the
            ' constructors section.
            Response.WriteLine("		<a name=""Constructor""></a>")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Public Instance Constructors")
            Response.WriteLine("		</div>")

            Response.WriteLine("		<blockquote>")

            ' Each signature is shown twice, once per language. Each language gets its own
            ' gainsboro table, with a <br> between the two tables so they sit apart.
            Response.WriteLine("			<table style=""background-color: gainsboro;"">")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td>")
            Response.WriteLine("						<div class=""SeeAlsoBody"">")
            Response.WriteLine("							[Visual Basic .NET]")
            Response.WriteLine("						</div>")
            Response.WriteLine("						<div class=""Code"">")
            ' The parameterless constructor is shown first, with a single-line signature.
            Response.WriteLine("							Public Sub New()")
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
            Response.WriteLine("							public OlymarsInformationAttribute();")
            Response.WriteLine("						</div>")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            Response.WriteLine("			</table>")

            Response.WriteLine("			<br/>")

            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				Create a new instance of the OlymarsInformationAttribute class.")
            Response.WriteLine("			</div>")

            Response.WriteLine("		</blockquote>")
            ' ****************************

            ' Public Instance Constructors
            ' ****************************
            Response.WriteLine("		<br>")
            ' The second constructor block opens with <br> rather than <hr> and has no MainTitle,
            ' so on the page it reads as part of the same "Public Instance Constructors" section.
            Response.WriteLine("		<blockquote>")

            Response.WriteLine("			<table style=""background-color: gainsboro;"">")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td>")
            Response.WriteLine("						<div class=""SeeAlsoBody"">")
            Response.WriteLine("							[Visual Basic .NET]")
            Response.WriteLine("						</div>")
            Response.WriteLine("						<div class=""Code"">")
            ' The &nbsp; runs are there because HTML collapses plain spaces. Five &nbsp; before
            ' the first parameter match the width of three &nbsp; plus ", " on the following
            ' lines, so the parameter names line up.
            Response.WriteLine("							Public Sub New(<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;ByVal developerName As String<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;, ByVal generatedOn As String<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;, ByVal sqlObjectDependancyName As String<br>")
            ' The revision parameter is Integer while the other three are String, which matches
            ' the type shown for SqlObjectDependancyRevision in the property section.
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;, ByVal sqlObjectDependancyRevision As Integer<br>")
            Response.WriteLine("							)<br/>")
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
            ' The C# signature repeats the Visual Basic layout line for line, using C# type
            ' keywords, so the two blocks read the same way.
            Response.WriteLine("							public OlymarsInformationAttribute(<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;string developerName<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;, string generatedOn<br>")
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;, string sqlObjectDependancyName<br>")
            ' The int here parallels the Integer in the Visual Basic signature above; the two must
            ' be kept in step if the documented type changes.
            Response.WriteLine("							&nbsp;&nbsp;&nbsp;, int sqlObjectDependancyRevision<br>")
            Response.WriteLine("							);<br/>")
            Response.WriteLine("						</div>")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            Response.WriteLine("			</table>")

            Response.WriteLine("			<br/>")

            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				Create a new instance of the OlymarsInformationAttribute class.")
            Response.WriteLine("			</div>")

            Response.WriteLine("		</blockquote>")
            ' This closes the second constructor's blockquote; the trailing <br/> adds space
            ' before the <hr> that starts the property section.
            Response.WriteLine("		<br/>")
            ' ****************************

            ' Public Property
            ' ***************
            Response.WriteLine("		<hr>")
            ' Each of the four property entries below has the same shape: an anchor, a Highlight
            ' title, then a nested blockquote holding the Visual Basic and C# signature tables and
            ' a MainBody description.
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Public Property")
            Response.WriteLine("		</div>")

            Response.WriteLine("		<blockquote>")

            ' DeveloperName
            Response.WriteLine("			<a name=""DeveloperName""></a>")
            ' The anchor is written just before the title, so following the index link scrolls to
            ' the heading itself rather than past it.
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				DeveloperName")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")

            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            ' The property is shown as ReadOnly, so on the page its value can only come from the
            ' developerName constructor argument documented above.
            Response.WriteLine("								Public ReadOnly Property DeveloperName() As String")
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
            Response.WriteLine("								public string DeveloperName();")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")

            Response.WriteLine("				<br/>")

            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Returns the name of the developer that has generated the class for which this attribute is set.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            ' GeneratedOn
            Response.WriteLine("			<a name=""GeneratedOn""></a>")
            ' The GeneratedOn block repeats the DeveloperName layout. Its anchor name must match
            ' "#GeneratedOn" in the member index.
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				GeneratedOn")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")

            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            ' GeneratedOn is documented as a String, not a date type, in line with the generatedOn
            ' constructor parameter.
            Response.WriteLine("								Public ReadOnly Property GeneratedOn() As String")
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
            Response.WriteLine("								public string GeneratedOn();")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")

            Response.WriteLine("				<br/>")

            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Returns the date when the developer has generated the class for which this attribute is set.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            ' SqlObjectDependancyName
            Response.WriteLine("			<a name=""SqlObjectDependancyName""></a>")
            ' This anchor name keeps the "Dependancy" spelling used in the index href and in the
            ' signatures; changing it in one place alone breaks the link.
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				SqlObjectDependancyName")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")

            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public ReadOnly Property SqlObjectDependancyName() As String")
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
            Response.WriteLine("								public string SqlObjectDependancyName();")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")

            Response.WriteLine("				<br/>")

            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Returns the name of the SQL object for which the class, for which this attribute is set, was generated.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            ' SqlObjectDependancyRevision
            Response.WriteLine("			<a name=""SqlObjectDependancyRevision""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				SqlObjectDependancyRevision")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")

            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            ' The Integer type here pairs with the sqlObjectDependancyRevision constructor
            ' parameter. This is the number that the overview text says the debug check compares
            ' with the database object's version.
            Response.WriteLine("								Public ReadOnly Property SqlObjectDependancyRevision() As Integer")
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
            Response.WriteLine("								public int SqlObjectDependancyRevision();")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")

            Response.WriteLine("				<br/>")

            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Returns the version of the SQL object for which the class, for which this attribute is set, was generated.<br>")
            Response.WriteLine("					<br>")
            ' The doubled quotes inside the string literal emit real quote marks around Book
            ' Online in the page.
            Response.WriteLine("					For more information on versionning in SQL Server, please search the ""Book Online"" for '<b>base_schema_ver</b>' in '<b>sysobjects</b>' table.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            ' This closes the outer blockquote opened at the start of the property section; each
            ' property block closes its own inner blockquote, so this one is the last left open.
            Response.WriteLine("		</blockquote>")
            ' ***************

            ' Footer
            ' ******
            HTMLFooter()
            ' ******

        Catch ex As Exception

            ' Display the error message
            ' *************************
            Response.WriteLine()
            ' The error report goes to the same output as the page. A failed run therefore leaves
            ' whatever HTML was written before the exception, followed by this plain-text block.
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            ' The short message comes first for quick reading. ToString then adds the exception
            ' type and stack trace under the second banner.
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString)
            ' *************************

            ' Behave according to the running mode
            ' ************************************
            If Source.DesignMode = True Then
                ' In design mode the exception is shown and then swallowed: the sub returns
                ' normally after the message box closes, and the caller sees no failure.
                MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Outside design mode, the bare Throw rethrows the original exception with its
                ' original stack trace, after the text block has already been written.
                Throw
            End If
            ' ************************************

        End Try

    End Sub

#End Region

#Region "SQL Objects Abstract Classes"

#Region "AbstractsClassesOverview"

    ''' <summary>
    ''' Returns the relative path of the namespace overview page. It sits directly in
    ''' Documentation/Documentation, so its per-table links start with "AbstractClasses/" and
    ''' HTMLHeader gets an empty prefix.
    ''' </summary>
    Public Function AbstractsClassesOverview_GetName() As String
        Return "Documentation/Documentation/Abstracts.htm"
    End Function

    ''' <summary>
    ''' Writes the abstract-classes namespace page: a fixed introduction naming the namespace and
    ''' the database, then a three-column table with one row per eligible table, then the footer.
    ''' </summary>
    Public Sub AbstractsClassesOverview()
        ' As in the attribute page, the whole body, header and footer included, is inside Try so
        ' any failure is reported by the Catch block.
        Try

            ' Header
            ' ******
            HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & " namespace", "Overview", "")
            ' *********

            ' Overview
            ' ********
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            ' The namespace name and, two lines down, Application.Database are concatenated into
            ' the markup without escaping, so any markup characters in them are treated as markup.
            Response.WriteLine("				The <b>" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & "</b> namespace provides ""abstract"" classes")
            Response.WriteLine("				that allow you to retrieve records information from tables very easily.<br><br>For each table")
            ' The text mentions only the primary-key condition; the loop below also leaves out
            ' tables flagged MustBeIgnored.
            Response.WriteLine("				of the <b>" & Application.Database & "</b> database that has at least one primary key, an abstract")
            Response.WriteLine("				class is provided.<br><br>This class is synchronized with the table schema in the sense that it provides properties")
            Response.WriteLine("				that exactly map to the table columns for a very easy value retrieving.")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            ' ********

            ' Abstract Classes
            ' ****************
            Dim TableLoop As Table
            ' CurrentSummary is set for each eligible table before its row is written, so a
            ' description never carries over from the previous row.
            Dim CurrentSummary As String

            Response.WriteLine("		<hr>")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Classes in this namespace")
            Response.WriteLine("		</div>")

            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div>")
            ' The header row is written before the loop. With no eligible tables, the page still
            ' shows the table with only its column titles.
            Response.WriteLine("				<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<b>Class</b>")
            Response.WriteLine("						</td>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<b>Table</b>")
            Response.WriteLine("						</td>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<b>Table description</b>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            ' Rows appear in the order in which Application.Tables enumerates the tables; nothing
            ' here sorts them.
            For Each TableLoop In Application.Tables
                ' Both conditions must hold for a row. A table with a primary key but
                ' MustBeIgnored set to True gets no row, and neither does a table without a
                ' primary key. With And, both properties are read even when the first test already
                ' fails.
                If TableLoop.HasPrimaryKey = True And TableLoop.MustBeIgnored = False Then
                    ' The description comes from the table's Olymars_Description extended property
                    ' and is written as-is into the third cell, so any markup it holds is
                    ' rendered.
                    CurrentSummary = CommonClass.GetExtendedProperty(TableLoop, CommonClass.ExtendedPropertyEnum.Olymars_Description)

                    Response.WriteLine("					<tr>")
                    Response.WriteLine("						<td>")
                    ' The href uses the raw table name, while the link text is "Abstract_"
                    ' followed by GetProperName(Name, True), so the file name and the displayed
                    ' class name can differ. The link only resolves if a page named after the raw
                    ' table name exists under AbstractClasses.
                    Response.WriteLine("							<a href=""AbstractClasses/" & TableLoop.Name & ".htm"">Abstract_" & CommonClass.GetProperName(TableLoop.Name, True) & "</a>")
                    Response.WriteLine("						</td>")
                    Response.WriteLine("						<td>")
                    ' The second column shows the raw table name, the same string used to build
                    ' the href above.
                    Response.WriteLine("							" & TableLoop.Name)
                    Response.WriteLine("						</td>")
                    Response.WriteLine("						<td>")
                    Response.WriteLine("							" & CurrentSummary)
                    Response.WriteLine("						</td>")
                    Response.WriteLine("					</tr>")
                End If
            Next
            ' The table is closed only after the loop, so every row written inside it stays within
            ' the same table element.
            Response.WriteLine("				</table>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            ' ****************

            ' Footer
            ' ******
            HTMLFooter()
            ' ******

        Catch ex As Exception

            ' Display the error message
            ' *************************
            Response.WriteLine()
            ' The same reporting block as in the attribute page: the exception text is appended to
            ' the page output after any HTML already written.
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString)
            ' *************************

            ' Behave according to the running mode
            ' ************************************
            If Source.DesignMode = True Then
                ' In design mode the exception is shown and swallowed, so the sub returns normally
                ' to its caller.
                MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Throw ex rethrows the same exception object, but its stack trace then starts at
                ' this line instead of where it was first raised, unlike the bare Throw in the
                ' attribute page's handler.
                Throw ex
            End If
            ' ************************************

        End Try

    End Sub

#End Region

#Region "SqlDataAdaptersClassesOverview"

    ''' <summary>
    ''' Returns the relative path of the SqlDataAdapters overview page, which sits at the same
    ''' folder level as Abstracts.htm.
    ''' </summary>
    Public Function SqlDataAdaptersClassesOverview_GetName() As String
        Return "Documentation/Documentation/SqlDataAdapters.htm"
    End Function

#End Region

#End Region

End Class
