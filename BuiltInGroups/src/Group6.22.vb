' Writes two HTML help pages, one for the ConnectionType enumeration and one for the
' CustomException class, and also returns a page path for ErrorSource. Each page has a pair of
' members: a _GetName function that returns the page's relative output path, and a Sub that writes
' the page to Response between HTMLHeader and HTMLFooter. Namespace names shown in titles, link
' text and signatures are not fixed in the text; each one comes from CommonClass.GetNamespaceName
' with a configuration key. Both page subs use the same error handling: they write an exception
' banner into the output, then show a message box in design mode or rethrow otherwise.
Imports BuiltInGroupsExtension
Partial Public Class Group6

#Region "ConnectionTypeOverview"

    ''' <summary>
    ''' Returns the location of the page that ConnectionTypeOverview writes. Because the page sits
    ''' in the Data_Classes folder, the sub passes "../" to HTMLHeader so that paths reach one level
    ''' up.
    ''' </summary>
    Public Function ConnectionTypeOverview_GetName() As String
        Return "Documentation/Documentation/Data_Classes/ConnectionType.htm"
    End Function
    ''' <summary>
    ''' Writes the ConnectionType page as a header, an Overview block, a Members table and a footer,
    ''' all written to Response in order. Nothing is buffered, so any text written before a failure
    ''' stays in the output.
    ''' </summary>
    Public Sub ConnectionTypeOverview()
        Try

            ' The first argument is the configured data-classes namespace plus " namespace". For
            ' example, if GetNamespaceName returns "MyApp.Data", the page header title is
            ' "MyApp.Data namespace".
            HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & " namespace", "ConnectionType Enumeration", "../")

            ' The tab characters at the start of these strings are written literally. They only
            ' indent the generated HTML source, and browsers ignore them when rendering.
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")

            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				This enumeration allows you to know what kind of connection")
            Response.WriteLine("				was used to perform the operation on the SQL Server database.")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            Response.WriteLine("		<br>")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Members")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            ' The first row, with a grey background, is the column header. Each enumeration member
            ' then gets one row of eight WriteLine calls: a bold name cell and a description cell.
            ' To document a new member, copy one whole row block so the tr and td tags stay
            ' balanced.
            Response.WriteLine("			<table border=""1"" cellpadding=""4"" cellspacing=""0"" class=""MainBody"">")
            Response.WriteLine("				<tr bgcolor=""#cccccc"">")
            Response.WriteLine("					<td width=""150px"">")
            Response.WriteLine("						<b>Member name</b>")
            Response.WriteLine("					</td>")
            Response.WriteLine("					<td valign=""top"">")
            Response.WriteLine("						<b>Description</b>")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            ' Member rows are listed in the order None, ConnectionString, SqlConnection,
            ' SqlTransaction. This order is only the display order in the table.
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td valign=""top"">")
            Response.WriteLine("						<b>None</b>")
            Response.WriteLine("					</td>")
            Response.WriteLine("					<td valign=""top"">")
            Response.WriteLine("						The connection was not yet made.")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td valign=""top"">")
            Response.WriteLine("						<b>ConnectionString</b>")
            Response.WriteLine("					</td>")
            Response.WriteLine("					<td valign=""top"">")
            Response.WriteLine("						The connection was made using a connection string.")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td valign=""top"">")
            Response.WriteLine("						<b>SqlConnection</b>")
            Response.WriteLine("					</td>")
            Response.WriteLine("					<td valign=""top"">")
            ' A doubled quote inside a VB string literal becomes a single quote character in the
            ' output. The href attribute therefore reaches the HTML correctly quoted.
            Response.WriteLine("						The connection was made using a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassTopic.htm"">SqlConnection</a>.")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td valign=""top"">")
            Response.WriteLine("						<b>SqlTransaction</b>")
            Response.WriteLine("					</td>")
            Response.WriteLine("					<td valign=""top"">")
            Response.WriteLine("						The connection was made using a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlTransactionClassTopic.htm"">SqlTransaction</a>.")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            Response.WriteLine("			</table>")
            Response.WriteLine("		</blockquote>")

            ' HTMLFooter is reached only when every earlier write succeeds. If an exception
            ' occurs, the page is left without a footer, and the catch block adds the error text
            ' after the partial content instead.
            HTMLFooter()

        Catch ex As Exception
            ' Writes the short message under one banner and the full ex.ToString() text, including
            ' the stack trace, under a second banner. The failure is then visible inside the
            ' generated file itself.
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
            ' In design mode the exception is shown in a message box and then swallowed, so the
            ' caller goes on as if the page had been written. Outside design mode it is rethrown
            ' instead.
            If (Source.DesignMode) Then
                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            Else
                ' A bare Throw rethrows the caught exception and keeps its original stack trace.
                ' Throw ex would reset the stack trace.
                Throw
            End If
        End Try
    End Sub

#End Region

#Region "CustomException"

    ''' <summary>
    ''' Returns the location of the CustomException page, in the same Data_Classes folder as the
    ''' ConnectionType page. That is why relative links inside the page, such as Parameters.htm,
    ''' need no folder prefix.
    ''' </summary>
    Public Function CustomExceptionOverview_GetName() As String
        Return "Documentation/Documentation/Data_Classes/CustomException.htm"
    End Function
    ''' <summary>
    ''' Writes the CustomException page in order: a header, an overview listing the namespaces that
    ''' can raise the exception, an index of members, the constructor signature in two languages,
    ''' and one section per property. The error handling is the same as for the ConnectionType page.
    ''' </summary>
    Public Sub CustomExceptionOverview()
        Try

            ' The header title is built the same way as on the ConnectionType page, but the page
            ' title names a class rather than an enumeration.
            HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & " namespace", "CustomException Class", "../")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")

            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				This custom exception can be thrown by any class that makes, behind the")
            ' GetNamespaceName is called again for every line that needs a namespace instead of
            ' being stored once. Each line therefore shows whatever that call returns at the time
            ' it is written.
            Response.WriteLine("				scene, use of the " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".* classes:<br>")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            ' Links to the abstracts and the Windows and Web pages start with "../" because those
            ' pages are in folders next to Data_Classes. Each link text is the namespace looked up
            ' under its own configuration key.
            Response.WriteLine("						<a href=""../Abstracts.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & "</a>")
            Response.WriteLine("					</li>")
            ' The blank lines inside the list split the entries into three visual groups: the
            ' abstracts namespace, the Windows namespace classes and the Web namespace classes.
            Response.WriteLine("					<br><br>")
            Response.WriteLine("					<li>")
            ' The link text is the configured Windows namespace followed by a fixed class-group
            ' suffix. For example, "MyApp.Win" becomes "MyApp.Win.CheckedListBoxes". The href does
            ' not depend on the namespace name.
            Response.WriteLine("						<a href=""../Windows_Objects/WinCheckedListBoxes.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Windows_Objects/WinComboBoxes.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Windows_Objects/WinDataGrids.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Windows_Objects/WinListBoxes.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br><br>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Web_Objects/WebCheckBoxLists.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Web_Objects/WebDataGrids.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Web_Objects/WebDataLists.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Web_Objects/WebDropDownLists.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Web_Objects/WebListBoxes.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""../Web_Objects/WebRepeaters.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            Response.WriteLine("		<hr>")

            ' Each link in this index jumps to a named anchor written further down in the Public
            ' Properties section. If an href here and the matching name attribute there differ,
            ' the link no longer jumps anywhere.
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			All members")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#Parameter"">Parameter</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#ClassName"">ClassName</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""#MethodName"">MethodName</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            Response.WriteLine("		<hr>")


            Response.WriteLine("		<a name=""#Constructor""></a>")
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Public Instance Constructor")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            ' A gainsboro-coloured table frames the code sample. The SeeAlsoBody div labels the
            ' language, and the Code div holds the signature, with <br> tags forcing the line
            ' breaks.
            Response.WriteLine("			<table style=""background-color: gainsboro;"">")
            Response.WriteLine("				<tr>")
            Response.WriteLine("					<td>")
            Response.WriteLine("						<div class=""SeeAlsoBody"">")
            Response.WriteLine("							[Visual Basic .NET]")
            Response.WriteLine("						</div>")
            Response.WriteLine("						<div class=""Code"">")
            ' The constructor signature is shown in both Visual Basic and C#. The two blocks
            ' must list the same parameters in the same order: parameter, className,
            ' methodName. The &nbsp; runs indent the continuation lines, because HTML
            ' collapses ordinary spaces.
            Response.WriteLine("							Public Sub New(<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;ByVal parameter As IParameter<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByVal className As String<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;, ByVal methodName As String<br>")
            Response.WriteLine("							)")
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
            Response.WriteLine("							public CustomException(<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;IParameter parameter<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;, string className<br>")
            Response.WriteLine("								&nbsp;&nbsp;&nbsp;, string methodName<br>")
            Response.WriteLine("							);")
            Response.WriteLine("						</div>")
            Response.WriteLine("					</td>")
            Response.WriteLine("				</tr>")
            Response.WriteLine("			</table>")
            Response.WriteLine("			<br/>")

            ' This text describes the constructor parameters in the same order as both signature
            ' boxes above. If a parameter is renamed, change it in all three places.
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				Create a new instance of the CustomException class.<br>")
            Response.WriteLine("				<br>")
            ' Parameters.htm and IParameter.htm have no folder prefix, so they resolve next to
            ' this page in Data_Classes. The link text shows the configured data-classes namespace
            ' followed by ".Parameters.*".
            Response.WriteLine("				<b>parameter</b>: the Parameter (<a href=""Parameters.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters.*</a>) class that was involved.")
            Response.WriteLine("				You retrieve back a generic <a href=""IParameter.htm"">interface</a> that you can cast back to the original parameter class.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<b>className</b>: name of the class from which the exception has been thrown.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				<b>methodName</b>: name of the method from which the exception has been thrown.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")
            Response.WriteLine("		<hr>")

            ' Each property below is written with the same five parts: an anchor, a Highlight
            ' title, a Visual Basic signature box, a C# signature box and a description. Every
            ' part sits in its own nested blockquote.
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Public Properties")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")

            ' This anchor name must match the "#Parameter" link in the All members list.
            Response.WriteLine("			<a name=""Parameter""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				Parameter")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            ' The property type is fully qualified with the configured namespace. For example,
            ' "MyApp.Data" gives "As MyApp.Data.IParameter". The C# box below uses the same
            ' lookup, so the two signatures name the same type.
            Response.WriteLine("								Public ReadOnly Property Parameter() As " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".IParameter")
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
            Response.WriteLine("								public " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".IParameter Parameter();")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br/>")

            ' The description repeats the wording used for the constructor's parameter argument.
            ' Both say that the interface returned can be cast back to the concrete parameter
            ' class.
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Returns the Parameter (<a href=""Parameters.htm"">" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters.*</a>) class that was involved.")
            Response.WriteLine("					You retrieve back a generic <a href=""IParameter.htm"">interface</a> that you can cast back to the original parameter class.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            ' This anchor name must match the "#ClassName" link in the All members list.
            Response.WriteLine("			<a name=""ClassName""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				ClassName")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            ' ClassName and MethodName are plain String properties, so their signatures need no
            ' namespace lookup, unlike Parameter.
            Response.WriteLine("								Public ReadOnly Property ClassName() As String")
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
            Response.WriteLine("								public string ClassName();")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br/>")

            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Returns the name of the class from which the exception has been thrown.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            ' This anchor name must match the "#MethodName" link in the All members list.
            Response.WriteLine("			<a name=""MethodName""></a>")
            Response.WriteLine("			<div class=""Highlight"">")
            Response.WriteLine("				MethodName")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<table style=""background-color: gainsboro;"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<div class=""SeeAlsoBody"">")
            Response.WriteLine("								[Visual Basic .NET]")
            Response.WriteLine("							</div>")
            Response.WriteLine("							<div class=""Code"">")
            Response.WriteLine("								Public ReadOnly Property MethodName() As String")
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
            Response.WriteLine("								public string MethodName();")
            Response.WriteLine("							</div>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Response.WriteLine("				</table>")
            Response.WriteLine("				<br/>")

            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					Returns the name of the method from which the exception has been thrown.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")
            ' Closes the outer blockquote opened for the Public Properties section. Each
            ' property's own blockquote was closed at the end of that property's block, so the
            ' nesting is balanced here.
            Response.WriteLine("		</blockquote>")

            ' As on the ConnectionType page, the footer is written only if nothing above threw.
            HTMLFooter()

        Catch ex As Exception
            ' Uses the same banner format as the ConnectionType page, so a failed page looks the
            ' same whichever sub produced it.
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
            ' The design-mode check reads Source.DesignMode when the exception is caught. The same
            ' failure can therefore end in a message box or in a rethrow, depending on that flag.
            If (Source.DesignMode) Then
                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            Else
                ' The rethrow sends the exception on to the caller after the error text has
                ' already been written to Response.
                Throw
            End If
        End Try
    End Sub

#End Region

#Region "ErrorSource"

    ''' <summary>
    ''' Returns the ErrorSource page location in the same Data_Classes folder as the other two pages
    ''' in this file.
    ''' </summary>
    Public Function ErrorSourceOverview_GetName() As String
        Return "Documentation/Documentation/Data_Classes/ErrorSource.htm"
    End Function

#End Region

End Class
