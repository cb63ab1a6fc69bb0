' Writes the HTML header of a documentation page for a generated Windows Forms or Web Forms
' control class. StandardControlsHeader handles a control built on a table, and
' CustomControlsHeader handles one built on a stored procedure. Both follow the same path: work
' out the plural class name, the namespace, the control type name and a suggested variable name,
' then pick the help link for the base framework control. Both then write an overview and the
' first four tutorial steps to Response. The three ByRef names are handed back, and the output
' ends inside the still-open Fourth Step and tutorial blockquotes, so the caller must write the
' rest of the page and close them.
Partial Public Class Group7

	'**********************************************************************
	'  StandardControlsHeader()
	'
	' Parameters:
	'   - Context: can be either "Windows" or "Web"
	'   - Table
	'   - ControlClassName
	'   - Language
	'   - ControlName (by ref)
	'   - VariableControlName (by ref)
	'   - ControlClassNamePlural (by ref)
	'**********************************************************************
    Private Sub StandardControlsHeader(ByVal Context As String, ByVal Table As Olymars.SqlDbScan.Table, ByVal ControlClassName As String, ByVal Language As String, ByRef ControlName As String, ByRef VariableControlName As String, ByRef ControlClassNamePlural As String)
        ' The locals assigned inside the Select Case blocks stay Nothing when Context is neither
        ' "Windows" nor "Web". VB string concatenation then treats them as empty, so the written
        ' text just loses those parts.
        Dim stringNamespace As String
        Dim controlObject As BuiltInGroupsExtension.CommonClass.WindowsWebObject
        ' The database's proper name is used below as the assembly file name, for example
        ' properName & ".dll" in the first and second tutorial steps.
        Dim properName As String = BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, True)
        Dim boolIsMultiLine As Boolean
        Dim stringNamespaceType As String
        Dim stringControlNameType As String
        Dim stringControlNamePrefix As String
        Dim tableName As String = Table.Name

        ' Only these three class names take "es". Every other name takes "s", so "DataGrid"
        ' becomes "DataGrids", "Repeater" becomes "Repeaters" and "DropDownList" becomes
        ' "DropDownLists". The plural is both returned to the caller and used as the last
        ' namespace segment.
        If ControlClassName = "ComboBox" Or ControlClassName = "ListBox" Or ControlClassName = "CheckedListBox" Then
            ControlClassNamePlural = ControlClassName & "es"
        Else
            ControlClassNamePlural = ControlClassName & "s"
        End If

        ' Context chooses the type prefix for the control name, the lower-case prefix for the
        ' variable name, and the framework namespace shown as the base class. It also chooses
        ' which configured namespace setting is read for the generated class's namespace.
        Select Case Context
            Case "Windows"
                stringControlNameType = "Win"
                stringControlNamePrefix = "win"
                stringNamespaceType = "System.Windows.Forms"
                ' The namespace is the configured root followed by the plural class name. For
                ' example, a root of "X.Windows" with "ComboBox" gives "X.Windows.ComboBoxes".
                stringNamespace = BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & "." & ControlClassNamePlural
            Case "Web"
                stringControlNameType = "Web"
                stringControlNamePrefix = "web"
                stringNamespaceType = "System.Web.UI.WebControls"
                stringNamespace = BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & "." & ControlClassNamePlural
        End Select

        ' Worked example: Context "Web", ControlClassName "DataGrid" and table "Orders" give
        ' ControlName "WebDataGrid_Orders" and VariableControlName "webDataGrid_Orders1". The
        ' trailing "1" imitates the name a designer gives the first dropped instance.
        ControlName = stringControlNameType & ControlClassName & "_" & Table.Name
        VariableControlName = stringControlNamePrefix & ControlClassName & "_" & Table.Name & "1"

        ' And binds tighter than Or, so this reads (Web and Repeaters) or DataGrids. A Windows
        ' DataGrid therefore also counts as multi-line, while a Web DataList does not. The flag
        ' only chooses which underlying data class the overview links to.
        boolIsMultiLine = (Context = "Web" And ControlClassNamePlural = "Repeaters" Or ControlClassNamePlural = "DataGrids")

        ' This maps the context and class name to the enum value that GetURTHelp turns into a link
        ' for the base control. A class name not listed for its context leaves controlObject at
        ' its default value.
        Select Case Context
            Case "Windows"
                Select Case ControlClassName
                    Case "ComboBox"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinComboBox
                    Case "ListBox"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinListBox
                    Case "CheckedListBox"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinCheckedListBox
                    Case "DataGrid"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinDataGrid
                End Select
            Case "Web"
                Select Case ControlClassName
                    Case "DropDownList"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebDropDownList
                    Case "ListBox"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebListBox
                    Case "CheckBoxList"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebCheckBoxList
                    Case "DataGrid"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebDataGrid
                    Case "DataList"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebDataList
                    Case "Repeater"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebRepeater
                End Select
        End Select

        ' From here on everything is written to Response in order, so the sequence of these calls
        ' is the layout of the page.
        Response.WriteLine("			<div class=""MainTitle"">")
        Response.WriteLine("				Overview")
        Response.WriteLine("			</div>")
        Response.WriteLine("			<blockquote>")
        Response.WriteLine("				<div class=""MainBody"">")
        ' Table pages are linked relatively as ../../Tables/<name>.htm, so the generated page must
        ' sit two folders below the documentation root.
        Response.WriteLine("					This class was generated for the [<a href=""../../Tables/" & Table.Name & ".htm"">" & Table.Name & "</a>] table.<br>")
        Response.WriteLine("					It is located in the <span class=""FixedHighLight"">" & stringNamespace & "</span> namespace.<br>")
        Response.WriteLine("					<br>")
        ' The base class link target comes from the enum chosen above. Its text is the framework
        ' namespace plus the class name, for example "System.Web.UI.WebControls.DataGrid".
        Response.WriteLine("					This class derives from the <a href=""" & BuiltInGroupsExtension.CommonClass.GetURTHelp(controlObject) & """>" & stringNamespaceType & "." & ControlClassName & "</a> class.<br>")
        Response.WriteLine("					<br>")
        ' tableName is the same value as Table.Name, captured once at the top of the method.
        Response.WriteLine("					It allows you to display the [<a href=""../../Tables/" & Table.Name & ".htm"">" & tableName & "</a>] table content.")
        Response.WriteLine("					Please note that this class relies on the underlying")
        ' Multi-line controls, meaning Web Repeaters and any DataGrid, point at the table's select
        ' procedure and the #Select anchor. All other controls point at the display procedure and
        ' the #Display anchor.
        If boolIsMultiLine Then
            ' The procedure is looked up in Application.StoredProcedures by the name
            ' GetSqlObjectName builds for this table and the SpSelect kind. That object is then
            ' turned into its data class name for the link text.
            Response.WriteLine("					class [<a href=""../../Tables/HowTo_Select/" & Table.Name & "_Overview.htm#Select"">" & BuiltInGroupsExtension.CommonClass.GetDataClassStoredProcedureName(Application, Source, Application.StoredProcedures(BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, BuiltInGroupsExtension.CommonClass.SqlObjectType.SpSelect, False)), True) & "</a>].<br>")
        Else
            ' This is the same lookup as the multi-line branch, but with the SpDisplay kind, which
            ' feeds the single-value list and grid controls.
            Response.WriteLine("					class [<a href=""../../Tables/HowTo_Select/" & Table.Name & "_Overview.htm#Display"">" & BuiltInGroupsExtension.CommonClass.GetDataClassStoredProcedureName(Application, Source, Application.StoredProcedures(BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay, False)), True) & "</a>].<br>")
        End If
        Response.WriteLine("				</div>")
        Response.WriteLine("			</blockquote>")
        Response.WriteLine("			<hr>")

        ' The tutorial section opened here is not closed in this method. The Fourth Step
        ' blockquote opened below is left for the caller to continue and close.
        Response.WriteLine("			<div class=""MainTitle"">")
        Response.WriteLine("				Step by step tutorial")
        Response.WriteLine("			</div>")
        Response.WriteLine("			<blockquote>")
        Response.WriteLine("				<div class=""MainTitle"">")
        Response.WriteLine("					First Step:")
        Response.WriteLine("				</div>")
        Response.WriteLine("				<blockquote>")
        Response.WriteLine("					<div class=""MainBody"">")
        Response.WriteLine("						If you are in Visual Studio.NET, make a reference to the following")
        ' The same assembly name appears both for a Visual Studio reference and for the
        ' command-line "/r:" switch.
        Response.WriteLine("						assembly: """ & properName & ".dll"".")
        Response.WriteLine("					</div>")
        Response.WriteLine("					<br>")
        Response.WriteLine("					<div class=""MainBody"">")
        Response.WriteLine("						If you are using the compiler, be sure to add a ""/r:"" switch pointing")
        Response.WriteLine("						on the following assembly: """ & properName & ".dll"".")
        Response.WriteLine("					</div>")
        Response.WriteLine("				</blockquote>")
        Response.WriteLine("				<div class=""MainTitle"">")
        Response.WriteLine("					Second Step:")
        Response.WriteLine("				</div>")
        Response.WriteLine("				<blockquote>")
        Response.WriteLine("					<div class=""MainBody"">")
        Response.WriteLine("						Customize your tool box in Visual Studio.NET by:<br>")
        Response.WriteLine("						<UL>")
        Response.WriteLine("							<LI>Add new tab in your control box (name it " & properName & ", for example)</LI>")
        Response.WriteLine("							<LI>")
        Response.WriteLine("								Right-Click on this new tab and click on the ""Customize Toolbox..."" menu")
        Response.WriteLine("							</LI>")
        Response.WriteLine("							<LI>")
        Response.WriteLine("								Switch to the ""NET Framework Components"" tab")
        Response.WriteLine("							</LI>")
        Response.WriteLine("							<LI>Click on the ""Browse"" button and find the " & properName & ".dll assembly</LI>")
        Response.WriteLine("							<LI>")
        Response.WriteLine("								Check the following control:")
        Response.WriteLine("								<UL>")
        ' The control type name and namespace shown here are the same values worked out at the
        ' top. They must stay in step with how the generated control class is actually named.
        Response.WriteLine("									<LI>Name: <span class=""FixedHighLight"">" & ControlName & "</span></LI>")
        Response.WriteLine("									<LI>Namespace: <span class=""FixedHighLight"">" & stringNamespace & "</span></LI>")
        Response.WriteLine("								</UL>")
        Response.WriteLine("							</LI>")
        ' VariableControlName is written into the page and also handed back to the caller, so
        ' later sample code can refer to the same instance name.
        Response.WriteLine("							<LI>Drag and drop this control on your form and name it:<br><b>" & VariableControlName & "</b></LI>")
        Response.WriteLine("						</UL>")
        Response.WriteLine("					</div>")
        Response.WriteLine("				</blockquote>")
        Response.WriteLine("				<div class=""MainTitle"">")
        Response.WriteLine("					Third Step:")
        Response.WriteLine("				</div>")
        Response.WriteLine("				<blockquote>")
        Response.WriteLine("					<div class=""MainBody"">")
        Response.WriteLine("						add thoses directives at the top of your code:")
        Response.WriteLine("					</div>")
        Response.WriteLine("					<div class=""Code"">")
        ' Only "C#" and "VB" write a directive. Any other Language leaves the Code block empty. In
        ' both cases the directive imports the data classes namespace, not the control namespace.
        Select Case Language
            Case "C#"
                Response.WriteLine("						using " & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ";<br>")
            Case "VB"
                Response.WriteLine("						Imports " & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & "<br>")
        End Select
        Response.WriteLine("					</div>")
        Response.WriteLine("				</blockquote>")
        Response.WriteLine("				<div class=""MainTitle"">")
        Response.WriteLine("					Fourth Step:")
        Response.WriteLine("				</div>")
        Response.WriteLine("				<blockquote>")
        Response.WriteLine("					<div class=""MainBody"">")
        ' This repeats the base class link from the overview, and is the last line written before
        ' control returns with the Fourth Step still open.
        Response.WriteLine("						Use this <b><a href=""" & BuiltInGroupsExtension.CommonClass.GetURTHelp(controlObject) & """>" & stringNamespaceType & "." & ControlClassName & "</a></b> based class as described below:")
        Response.WriteLine("					</div>")
        Response.WriteLine("					<br>")
    End Sub

	'**********************************************************************
	'  CustomControlsHeader()
	'
	' Parameters:
	'   - Context: can be either "Windows" or "Web"
	'   - StoredProcedure
	'   - ControlClassName
	'   - Language
	'   - ControlName (by ref)
	'   - VariableControlName (by ref)
	'   - ControlClassNamePlural (by ref)
	'**********************************************************************
    Private Sub CustomControlsHeader(ByVal Context As String, ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure, ByVal ControlClassName As String, ByVal Language As String, ByRef ControlName As String, ByRef VariableControlName As String, ByRef ControlClassNamePlural As String)
        ' This mirrors StandardControlsHeader, but names and links everything after a stored
        ' procedure instead of a table. There is no multi-line choice, because both underlying
        ' classes are always listed.
        Dim stringNamespace As String
        Dim controlObject As BuiltInGroupsExtension.CommonClass.WindowsWebObject
        Dim properName As String = BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, True)
        Dim stringNamespaceType As String
        Dim stringControlNameType As String
        Dim stringControlNamePrefix As String
        Dim storedProcedureName As String = StoredProcedure.Name

        ' The pluralization rule is the same as for table controls: "ComboBox", "ListBox" and
        ' "CheckedListBox" take "es", and everything else takes "s".
        If ControlClassName = "ComboBox" Or ControlClassName = "ListBox" Or ControlClassName = "CheckedListBox" Then
            ControlClassNamePlural = ControlClassName & "es"
        Else
            ControlClassNamePlural = ControlClassName & "s"
        End If

        ' A Context other than "Windows" or "Web" leaves the prefixes, framework namespace and
        ' class namespace unset, and they print as empty text.
        Select Case Context
            Case "Windows"
                stringControlNameType = "Win"
                stringControlNamePrefix = "win"
                stringNamespaceType = "System.Windows.Forms"
                stringNamespace = BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & "." & ControlClassNamePlural
            Case "Web"
                stringControlNameType = "Web"
                stringControlNamePrefix = "web"
                stringNamespaceType = "System.Web.UI.WebControls"
                stringNamespace = BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & "." & ControlClassNamePlural
        End Select

        ' The "Custom_" infix keeps these names apart from the table-based ones. For example,
        ' Context "Windows", "ComboBox" and procedure "GetItems" give "WinComboBoxCustom_GetItems"
        ' and "winComboBoxCustom_GetItems1".
        ControlName = stringControlNameType & ControlClassName & "Custom_" & storedProcedureName
        VariableControlName = stringControlNamePrefix & ControlClassName & "Custom_" & storedProcedureName & "1"

        ' This is the same class-name-to-enum mapping as for table controls. Names outside each
        ' context's list keep controlObject's default value.
        Select Case Context
            Case "Windows"
                Select Case ControlClassName
                    Case "ComboBox"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinComboBox
                    Case "ListBox"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinListBox
                    Case "CheckedListBox"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinCheckedListBox
                    Case "DataGrid"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinDataGrid
                End Select
            Case "Web"
                Select Case ControlClassName
                    Case "DropDownList"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebDropDownList
                    Case "ListBox"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebListBox
                    Case "CheckBoxList"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebCheckBoxList
                    Case "DataGrid"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebDataGrid
                    Case "DataList"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebDataList
                    Case "Repeater"
                        controlObject = BuiltInGroupsExtension.CommonClass.WindowsWebObject.WebRepeater
                End Select
        End Select

        Response.WriteLine("			<div class=""MainTitle"">")
        Response.WriteLine("				Overview")
        Response.WriteLine("			</div>")
        Response.WriteLine("			<blockquote>")
        Response.WriteLine("				<div class=""MainBody"">")
        ' Stored procedure pages are linked relatively under ../../Stored_Procedures/, again
        ' assuming the page sits two folders below the root.
        Response.WriteLine("					This class was generated for the [<a href=""../../Stored_Procedures/" & storedProcedureName & ".htm"">" & storedProcedureName & "</a>] stored procedure.<br>")
        Response.WriteLine("					It is located in the <span class=""FixedHighLight"">" & stringNamespace & "</span> namespace.<br>")
        Response.WriteLine("					<br>")
        Response.WriteLine("					This class derives from the <a href=""" & BuiltInGroupsExtension.CommonClass.GetURTHelp(controlObject) & """>" & stringNamespaceType & "." & ControlClassName & "</a> class.<br>")
        Response.WriteLine("					<br>")
        Response.WriteLine("					It allows you to display the records returned by the stored procedure.")
        ' Both list items link to the same procedure page. Only their text differs: the first
        ' names the procedure's parameter data class, and the second names its stored procedure
        ' data class.
        Response.WriteLine("					Please note that this class relies on the following two underlying classes:")
        Response.WriteLine("					<ul>")
        Response.WriteLine("						<li>")
        ' GetDataClassParameterName and GetDataClassStoredProcedureName receive the procedure
        ' object itself, unlike the table header, which first has to look the procedure up by a
        ' built name.
        Response.WriteLine("							<a href=""../../Stored_Procedures/" & StoredProcedure.Name & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetDataClassParameterName(Application, Source, StoredProcedure, True) & "</a>")
        Response.WriteLine("						</li>")
        Response.WriteLine("						<li>")
        Response.WriteLine("							<a href=""../../Stored_Procedures/" & StoredProcedure.Name & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetDataClassStoredProcedureName(Application, Source, StoredProcedure, True) & "</a>")
        Response.WriteLine("						</li>")
        Response.WriteLine("					</ul>")
        Response.WriteLine("				</div>")
        Response.WriteLine("			</blockquote>")
        Response.WriteLine("			<hr>")

        ' As in the table header, this tutorial section and the Fourth Step blockquote are left
        ' open for the caller.
        Response.WriteLine("			<div class=""MainTitle"">")
        Response.WriteLine("				Step by step tutorial")
        Response.WriteLine("			</div>")
        Response.WriteLine("			<blockquote>")
        Response.WriteLine("				<div class=""MainTitle"">")
        Response.WriteLine("					First Step:")
        Response.WriteLine("				</div>")
        Response.WriteLine("				<blockquote>")
        Response.WriteLine("					<div class=""MainBody"">")
        Response.WriteLine("						If you are in Visual Studio.NET, make a reference to the following")
        Response.WriteLine("						assembly: """ & properName & ".dll"".")
        Response.WriteLine("					</div>")
        Response.WriteLine("					<br>")
        Response.WriteLine("					<div class=""MainBody"">")
        Response.WriteLine("						If you are using the compiler, be sure to add a ""/r:"" switch pointing")
        Response.WriteLine("						on the following assembly: """ & properName & ".dll"".")
        Response.WriteLine("					</div>")
        Response.WriteLine("				</blockquote>")
        Response.WriteLine("				<div class=""MainTitle"">")
        Response.WriteLine("					Second Step:")
        Response.WriteLine("				</div>")
        Response.WriteLine("				<blockquote>")
        Response.WriteLine("					<div class=""MainBody"">")
        Response.WriteLine("						Customize your tool box in Visual Studio.NET by:<br>")
        Response.WriteLine("						<UL>")
        Response.WriteLine("							<LI>Add new tab in your control box (name it " & properName & ", for example)</LI>")
        Response.WriteLine("							<LI>")
        Response.WriteLine("								Right-Click on this new tab and click on the ""Customize Toolbox..."" menu")
        Response.WriteLine("							</LI>")
        Response.WriteLine("							<LI>")
        Response.WriteLine("								Switch to the ""NET Framework Components"" tab")
        Response.WriteLine("							</LI>")
        Response.WriteLine("							<LI>Click on the ""Browse"" button and find the " & properName & ".dll assembly</LI>")
        Response.WriteLine("							<LI>")
        Response.WriteLine("								Check the following control:")
        Response.WriteLine("								<UL>")
        Response.WriteLine("									<LI>Name: <span class=""FixedHighLight"">" & ControlName & "</span></LI>")
        Response.WriteLine("									<LI>Namespace: <span class=""FixedHighLight"">" & stringNamespace & "</span></LI>")
        Response.WriteLine("								</UL>")
        Response.WriteLine("							</LI>")
        ' The suggested instance name is the ByRef VariableControlName, which the caller also
        ' receives for its own sample code.
        Response.WriteLine("							<LI>Drag and drop this control on your form and name it:<br><b>" & VariableControlName & "</b></LI>")
        Response.WriteLine("						</UL>")
        Response.WriteLine("					</div>")
        Response.WriteLine("				</blockquote>")
        Response.WriteLine("				<div class=""MainTitle"">")
        Response.WriteLine("					Third Step:")
        Response.WriteLine("				</div>")
        Response.WriteLine("				<blockquote>")
        Response.WriteLine("					<div class=""MainBody"">")
        Response.WriteLine("						add thoses directives at the top of your code:")
        Response.WriteLine("					</div>")
        Response.WriteLine("					<div class=""Code"">")
        ' A Language other than "C#" or "VB" writes no directive, leaving the Code block empty.
        Select Case Language
            Case "C#"
                Response.WriteLine("						using " & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ";<br>")
            Case "VB"
                Response.WriteLine("						Imports " & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & "<br>")
        End Select
        Response.WriteLine("					</div>")
        Response.WriteLine("				</blockquote>")
        Response.WriteLine("				<div class=""MainTitle"">")
        Response.WriteLine("					Fourth Step:")
        Response.WriteLine("				</div>")
        Response.WriteLine("				<blockquote>")
        Response.WriteLine("					<div class=""MainBody"">")
        ' This is the final line of the header. The caller is expected to write the usage sample
        ' under this Fourth Step and close the open tags.
        Response.WriteLine("						Use this <b><a href=""" & BuiltInGroupsExtension.CommonClass.GetURTHelp(controlObject) & """>" & stringNamespaceType & "." & ControlClassName & "</a></b> based class as described below:")
        Response.WriteLine("					</div>")
        Response.WriteLine("					<br>")
    End Sub

End Class
