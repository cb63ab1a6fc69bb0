' Writes the HTML help pages that describe the web controls, web forms and web form lists
' generated for each database table, and supplies the relative path each page is saved under. Each
' page kind pairs a _GetName function, which builds the output path, with a HowTo method that
' streams the page through Response, bracketed by HTMLHeader and HTMLFooter. The control pages
' hand their body to StandardControlsOverview. The form and form-list pages write their markup
' inline and skip any table that lacks exactly one primary key column. All HowTo methods read the
' shared Application, Source and Response members. On failure they dump the exception into the
' output, then either show it in design mode or rethrow it.
Imports Olymars.SqlDbScan
Imports Olymars.Executor

Partial Public Class Group6


#Region "Web form webuserControls"

#Region "WebListBox"

    ''' <summary>
    ''' Produces the list box help page for one table by delegating the body to
    ''' StandardControlsOverview. An ignored table writes nothing to Response at all, not even a
    ''' header or footer.
    ''' </summary>
    Public Sub HowToWebListBox(ByVal Table As Table)

        Try
            ' The MustBeIgnored check comes before any writing, so an excluded table leaves the
            ' output untouched. Moving it below HTMLHeader would emit a half-built page.
            If Table.MustBeIgnored Then
                Return
            Else
                ' The title is the generated object name for the WebListBox kind and the subtitle
                ' is fixed text. The "../../" argument matches the two folder levels (Web_Objects
                ' plus a per-kind folder) that the _GetName paths place between these pages and
                ' Documentation\Documentation.
                HTMLHeader(BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebListBox, False), _
                 "How to use the Web ListBox", "../../")
                ' The same WindowsWebObject kind must be passed here and to the name lookup above,
                ' or the page title and body would describe different controls.
                StandardControlsOverview(Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebListBox)
                ' The footer must follow the body. If the body throws, the footer is skipped and
                ' the catch block writes the error text in its place.
                HTMLFooter()
            End If
        Catch Except As Exception
            ' The error report goes into the same output as the page: first the short message,
            ' then the full ToString text with its stack trace. A failed generation therefore
            ' shows up inside the produced file.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Except.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Except.ToString)
            ' In design mode the exception is shown in a dialog and then swallowed, so control
            ' returns normally to the caller. Otherwise it propagates.
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Except.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                ' Throw Except rethrows the same exception object, which in .NET restarts its
                ' stack trace at this line. The bare Throw used in HowToWebDataList and the form
                ' methods keeps the original trace. The full original trace has already been
                ' written to Response above either way.
                Throw Except
            End If
        End Try

    End Sub

#End Region

#Region "WebRepeater"

    ''' <summary>
    ''' Builds the repeater page path from the table's SpSelect procedure name. For example, a
    ''' procedure name P gives Documentation\Documentation\Web_Objects\Repeaters\WebRepeater_P.htm.
    ''' </summary>
    Public Function HowToWebRepeater_GetName(ByVal Table As Table) As String

        Return "Documentation\Documentation\Web_Objects\Repeaters\WebRepeater_" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, BuiltInGroupsExtension.CommonClass.SqlObjectType.SpSelect, False) & ".htm"

    End Function

    ''' <summary>
    ''' Same flow as the list box page, with the WebRepeater kind used for both the title and the
    ''' body.
    ''' </summary>
    Public Sub HowToWebRepeater(ByVal Table As Table)

        Try
            If Table.MustBeIgnored Then
                Return
            Else
                ' The title comes from GetWindowsWebStandardObjectName, not from the SpSelect name
                ' used in the file path, so the page title and file name can differ.
                HTMLHeader(BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebRepeater, False), _
                 "How to use the Web Repeater", "../../")
                StandardControlsOverview(Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebRepeater)
                HTMLFooter()
            End If
        Catch Except As Exception
            ' Same error dump and design-mode split as the other HowTo methods. An error page
            ' still gets its header but no footer.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Except.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Except.ToString)
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Except.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                Throw Except
            End If
        End Try

    End Sub

#End Region

#Region "WebCheckBoxList"

    ''' <summary>
    ''' Unlike the repeater, grid and list paths, this one keys on the SpDisplay procedure name. A
    ''' change to the display procedure's naming moves only this page.
    ''' </summary>
    Public Function HowToWebCheckBoxList_GetName(ByVal Table As Table) As String

        Return "Documentation\Documentation\Web_Objects\CheckBoxLists\WebCheckBoxList_" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay, False) & ".htm"

    End Function

    ''' <summary>
    ''' Writes the check box list help page. The early return for ignored tables again leaves
    ''' Response untouched.
    ''' </summary>
    Public Sub HowToWebCheckBoxList(ByVal Table As Table)

        Try
            If Table.MustBeIgnored Then
                Return
            Else
                ' The "../../" prefix matches the CheckBoxLists folder depth given by
                ' HowToWebCheckBoxList_GetName.
                HTMLHeader(BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebCheckBoxList, False), _
                 "How to use the Web CheckBoxList", "../../")
                StandardControlsOverview(Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebCheckBoxList)
                HTMLFooter()
            End If
        Catch Except As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Except.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Except.ToString)
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Except.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                ' Outside design mode the exception leaves the method after being written to the
                ' output, so the caller sees both the dumped text and the thrown error.
                Throw Except
            End If
        End Try

    End Sub

#End Region

#Region "WebDataGrid"

    ''' <summary>
    ''' The grid page path also keys on SpSelect, but sits in the DataGrids folder with a
    ''' WebDataGrid_ prefix, so it cannot collide with the repeater or list pages for the same
    ''' table.
    ''' </summary>
    Public Function HowToWebDataGrid_GetName(ByVal Table As Table) As String

        Return "Documentation\Documentation\Web_Objects\DataGrids\WebDataGrid_" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, BuiltInGroupsExtension.CommonClass.SqlObjectType.SpSelect, False) & ".htm"

    End Function

    ''' <summary>
    ''' Same header, body and footer sequence as the other control pages, with the WebDataGrid kind.
    ''' </summary>
    Public Sub HowToWebDataGrid(ByVal Table As Table)

        Try
            If Table.MustBeIgnored Then
                Return
            Else
                ' Title and body both use WebDataGrid; keep the two kind arguments identical when
                ' editing.
                HTMLHeader(BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebDataGrid, False), _
                 "How to use the Web DataGrid", "../../")
                StandardControlsOverview(Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebDataGrid)
                HTMLFooter()
            End If
        Catch Except As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Except.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Except.ToString)
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Except.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                Throw Except
            End If
        End Try

    End Sub

#End Region

#Region "WebDatalist"

    ''' <summary>
    ''' The data list path follows the same SpSelect pattern in its own DataLists folder, e.g.
    ''' procedure name P gives Web_Objects\DataLists\WebDataList_P.htm.
    ''' </summary>
    Public Function HowToWebDataList_GetName(ByVal Table As Table) As String

        Return "Documentation\Documentation\Web_Objects\DataLists\WebDataList_" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, BuiltInGroupsExtension.CommonClass.SqlObjectType.SpSelect, False) & ".htm"

    End Function

    ''' <summary>
    ''' Writes the data list help page; the flow matches the other control pages.
    ''' </summary>
    Public Sub HowToWebDataList(ByVal Table As Table)

        Try
            If Table.MustBeIgnored Then
                Return
            Else
                ' Note that the title, subtitle and body kind all have to name the data list for
                ' the page to be consistent.
                HTMLHeader(BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebDataList, False), _
                 "How to use the Web DataList", "../../")
                StandardControlsOverview(Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebDataList)
                HTMLFooter()
            End If
        Catch Except As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Except.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Except.ToString)
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Except.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                ' The bare Throw rethrows the caught exception with its original stack trace
                ' intact.
                Throw
            End If
        End Try

    End Sub

#End Region

#End Region

#Region "Web Forms"

    ''' <summary>
    ''' The form page path uses the raw table name, e.g. table Orders gives
    ''' Web_Objects\Forms\Orders.htm. HowToWebFormMembers_GetName places Orders_Members.htm in the
    ''' same folder.
    ''' </summary>
    Public Function HowToWebForm_GetName(ByVal Table As Table) As String

        Return "Documentation\Documentation\Web_Objects\Forms\" & Table.Name & ".htm"

    End Function

    ''' <summary>
    ''' Writes the overview page for the table's web form, including a link to its install-and-reuse
    ''' page.
    ''' </summary>
    Public Sub HowToWebForm(ByVal Table As Table)

        Try
            ' All three guards return before HTMLHeader, so skipped tables produce no output. A
            ' table with a composite key, e.g. two key columns, fails the Count check just as a
            ' keyless table fails HasPrimaryKey.
            If Table.MustBeIgnored Then Return
            If Not Table.HasPrimaryKey Then Return
            If Table.PrimaryKeys.Count <> 1 Then Return

            ' The title uses the WebForm object name and the subtitle is "Overview". The "../../"
            ' prefix fits the Web_Objects\Forms depth of the path above.
            HTMLHeader(BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebForm, False), "Overview", "../../")

            ' The MainTitle and MainBody class names are styling hooks that the body markup relies
            ' on.
            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")

            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            ' This links to the framework SDK's offline help for System.Web.UI.Page, fixed text
            ' that does not depend on the table.
            Response.WriteLine("				This class derives from the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIPageMembersTopic.htm"">System.Web.UI.Page</a> class")
            Response.WriteLine("				and was built to allow you to interact (for <b>insertion</b>, <b>update</b> and <b>delete</b>) with")
            Response.WriteLine("				a Web form specifically designed for the <b>" & Table.Name & "</b> table.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				See also:")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            ' This relative link resolves only because HowToWebFormMembers_GetName saves that page
            ' in the same Forms folder, e.g. Orders.htm links to Orders_Members.htm. Keep both
            ' names in step.
            Response.WriteLine("						<a href=""" & Table.Name & "_Members.htm"">How to install and reuse this Web Form</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            ' The footer closes the page only on the success path; the catch block does not write
            ' one.
            HTMLFooter()
        Catch Except As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Except.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Except.ToString)
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Except.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                ' Same rethrow-or-dialog handling as the control pages.
                Throw Except
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Path of the install-and-reuse page, e.g. table Orders gives
    ''' Web_Objects\Forms\Orders_Members.htm.
    ''' </summary>
    Public Function HowToWebFormMembers_GetName(ByVal table As Table) As String

        Return "Documentation\Documentation\Web_Objects\Forms\" & table.Name & "_Members.htm"

    End Function

    ''' <summary>
    ''' Writes the installation steps and URL parameters for the table's web form.
    ''' </summary>
    Public Sub HowToWebFormMembers(ByVal table As Table)

        Try

            ' These guards are identical to HowToWebForm's, so the overview page's link never
            ' points at a members page that was skipped.
            If table.MustBeIgnored Then Return
            If Not table.HasPrimaryKey Then Return
            If table.PrimaryKeys.Count <> 1 Then Return

            ' Same object name as the overview page's title, with a different subtitle.
            HTMLHeader(BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebForm, False), "How to install and reuse this Web Form", "../../")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Installation")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				In order to use successfully this Web form, you have to perform the")
            Response.WriteLine("				following tasks:")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            ' Application.Database names the example virtual directory, assembly and config key.
            ' For example, database Shop gives Shop_WebForms, Shop.Forms.dll and a "Shop
            ' ConnectionString" key.
            Response.WriteLine("						Create a virtual directory (<i>" & Application.Database & "_WebForms</i> in our example) pointing on a given directory (<i>WebSiteDir</i> in our example)")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						Create a <b>Bin</b> sub directory in <i>WebSiteDir</i> and copy <b>" & Application.Database & ".Forms.dll</b> in it")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            ' The object name is looked up again here with the same arguments as in the header, so
            ' the .aspx file named in the steps matches the page title.
            Response.WriteLine("						Copy the <b>" & BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebForm, False) & ".aspx</b> file in the <i>WebSiteDir</i> directory")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						Copy the <b>web.config</b> file in the <i>WebSiteDir</i> directory")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						Edit the <b>web.config</b> file and update the 	<b>" & Application.Database & " ConnectionString</b> key to reflect")
            Response.WriteLine("						the correct location of the SQL Server database.")
            Response.WriteLine("")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						You can now browse to <b>http://YourWebServer/" & Application.Database & "_WebForms/" & BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebForm, False) & ".aspx</b>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            ' The horizontal rule separates the installation section from the parameter reference.
            Response.WriteLine("		<hr>")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Reusing this Web Form")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				The following parameters are available to interact with this Web Form:")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            ' Add needs no ID, while Edit and Delete take a single ID value. This is consistent
            ' with the single-column primary key the guards require.
            Response.WriteLine("						<b>Action</b> and <b>ID</b> (mandatory): can be <b>Add</b>, <b>Edit</b> or <b>Delete</b>")
            Response.WriteLine("						<ul>")
            Response.WriteLine("							<li>")
            Response.WriteLine("								<b>Add</b> a new record: Action=Add<br>")
            ' Each example URL repeats the base address built for the browse step, with only the
            ' query string changing.
            Response.WriteLine("								Example: http://YourWebServer/" & Application.Database & "_WebForms/" & BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebForm, False) & ".aspx<b>?Action=Add</b>")
            Response.WriteLine("							</li>")
            Response.WriteLine("							<li>")
            Response.WriteLine("								<b>Edit</b> an existing record: Action=Edit<br>")
            Response.WriteLine("								Example: http://YourWebServer/" & Application.Database & "_WebForms/" & BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebForm, False) & ".aspx<b>?Action=Edit&ID=[Your record ID here]</b>")
            Response.WriteLine("							</li>")
            Response.WriteLine("							<li>")
            Response.WriteLine("								<b>Delete</b> an existing record: Action=Delete<br>")
            Response.WriteLine("								Example: http://YourWebServer/" & Application.Database & "_WebForms/" & BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebForm, False) & ".aspx<b>?Action=Delete&ID=[Your record ID here]</b>")
            Response.WriteLine("							</li>")
            Response.WriteLine("						</ul>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<b>ReturnToUrl</b> and <b>ReturnToDisplay</b> (optional): a link will be added to the form")
            Response.WriteLine("						with the supplied URL and display text.<br>")
            Response.WriteLine("						<br>")
            ' The example encodes the spaces in ReturnToDisplay as %20, so the printed URL can be
            ' used as is.
            Response.WriteLine("						Example: http://YourWebServer/" & Application.Database & "_WebForms/" & BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebForm, False) & ".aspx<b>?Action=Add&ReturnToUrl=somefile.htm&ReturnToDisplay=Back%20To%20Main%20Page</b>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            HTMLFooter()
        Catch Except As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Except.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Except.ToString)
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Except.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                ' Rethrows with the original stack trace once the error text has been written.
                Throw
            End If
        End Try
    End Sub

#End Region

#Region "Web Form lists"

    ''' <summary>
    ''' The form list path has the same file name as the web form page but sits in the FormLists
    ''' folder, so the two pages for one table never overwrite each other.
    ''' </summary>
    Public Function HowToWebFormList_GetName(ByVal table As Table) As String

        Return "Documentation\Documentation\Web_Objects\FormLists\" & table.Name & ".htm"

    End Function

    ''' <summary>
    ''' Writes the overview page for the table's list form. The guards match the web form pages.
    ''' </summary>
    Public Sub HowToWebFormList(ByVal table As Table)

        Try
            If table.MustBeIgnored Then Return
            If Not table.HasPrimaryKey Then Return
            If table.PrimaryKeys.Count <> 1 Then Return

            ' The title uses the WebFormList kind instead of WebForm.
            HTMLHeader(BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebFormList, False), "Overview", "../../")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Overview")
            Response.WriteLine("		</div>")

            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				This class derives from the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIPageMembersTopic.htm"">System.Web.UI.Page</a> class")
            Response.WriteLine("				and was built to allow you to list the <b>" & table.Name & "</b> table content.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				See also:")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            ' The link targets FormLists\{table}_Members.htm, the path
            ' HowToWebFormListMembers_GetName returns in the same folder.
            Response.WriteLine("						<a href=""" & table.Name & "_Members.htm"">How to install and reuse this Web Form</a>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            ' Written only when no exception occurred above.
            HTMLFooter()
        Catch Except As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Except.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Except.ToString)
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Except.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                Throw
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Path of the list form's install-and-reuse page, e.g. Orders gives
    ''' Web_Objects\FormLists\Orders_Members.htm.
    ''' </summary>
    Public Function HowToWebFormListMembers_GetName(ByVal table As Table) As String

        Return "Documentation\Documentation\Web_Objects\FormLists\" & table.Name & "_Members.htm"

    End Function

    ''' <summary>
    ''' Writes installation steps and the optional query parameters for the table's list form.
    ''' </summary>
    Public Sub HowToWebFormListMembers(ByVal table As Table)

        Try

            ' The guards match HowToWebFormList, so the overview's link target exists whenever the
            ' overview does.
            If table.MustBeIgnored Then Return
            If Not table.HasPrimaryKey Then Return
            If table.PrimaryKeys.Count <> 1 Then Return

            ' Same object name as the list overview's title, keeping the pair recognisably linked.
            HTMLHeader(BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebFormList, False), "How to install and reuse this Web Form", "../../")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Installation")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				In order to use successfully this Web form, you have to perform the")
            Response.WriteLine("				following tasks:")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						Create a virtual directory (<i>" & Application.Database & "_WebForms</i> in our example) pointing on a given directory (<i>WebSiteDir</i> in our example)")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						Create a <b>Bin</b> sub directory in <i>WebSiteDir</i> and copy <b>" & Application.Database & ".Forms.dll</b> in it")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            ' The name is looked up again with the WebFormList kind, matching the header; using
            ' WebForm here would name the wrong .aspx file.
            Response.WriteLine("						Copy the <b>" & BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebFormList, False) & ".aspx</b> file in the <i>WebSiteDir</i> directory")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						Copy the <b>web.config</b> file in the <i>WebSiteDir</i> directory")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						Edit the <b>web.config</b> file and update the 	<b>" & Application.Database & " ConnectionString</b> key to reflect")
            Response.WriteLine("						the correct location of the SQL Server database.")
            Response.WriteLine("")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<li>")
            ' Browse URL built exactly as on the web form members page, but with the list form's
            ' object name.
            Response.WriteLine("						You can now browse to <b>http://YourWebServer/" & Application.Database & "_WebForms/" & BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebFormList, False) & ".aspx</b>")
            Response.WriteLine("					</li>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            Response.WriteLine("		<hr>")

            Response.WriteLine("		<div class=""MainTitle"">")
            Response.WriteLine("			Reusing this Web Form")
            Response.WriteLine("		</div>")
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            ' Every parameter listed on this page is optional, unlike the form page's mandatory
            ' Action.
            Response.WriteLine("				The following parameters are available to interact with this Web Form but are <b>not mandatory</b>:")
            Response.WriteLine("				<ul>")

            ' One bullet is written per foreign key column, in the order table.ForeignKeys yields
            ' them. For example, foreign keys CustomerID and ShipperID give two filter bullets
            ' followed by SortBy and SortOrder, four items in all. A table with no foreign keys
            ' goes straight to SortBy.
            Dim column As Column
            For Each column In table.ForeignKeys
                Response.WriteLine("					<li>")
                Response.WriteLine("						<b>" & column.Name & "</b>: you can pre-filter the displayed records by supplying a value for this foreign key<br>")
                Response.WriteLine("					</li>")
                Response.WriteLine("					<br>")
            Next

            ' SortBy and SortOrder are always listed, whatever columns the table has.
            Response.WriteLine("					<li>")
            Response.WriteLine("						<b>SortBy</b>: you can pre-sort the records by a given column<br>")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")

            Response.WriteLine("					<li>")
            ' SortOrder is documented with the two values Ascending and Descending.
            Response.WriteLine("						<b>SortOrder</b>: you can pre-sort the records in <b>Ascending</b> or <b>Descending</b> order<br>")
            Response.WriteLine("					</li>")

            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            ' The footer follows the closed list and blockquote, so the page markup stays balanced
            ' on success.
            HTMLFooter()
        Catch Except As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Except.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Except.ToString)
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(Except.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                ' Rethrows with the original stack trace once the error text has been written.
                Throw
            End If
        End Try
    End Sub

#End Region

#Region "Namespace Overview"

    ''' <summary>
    ''' Returns the namespace page path. Unlike the other paths here, it takes no table and uses
    ''' forward slashes where the others use backslashes.
    ''' </summary>
    Public Function NamespaceOverview_GetName() As String

        Return "Documentation/Documentation/Namespace.htm"

    End Function

#End Region

End Class
