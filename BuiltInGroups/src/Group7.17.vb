Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group7

       ''' <summary>
       ''' Writes the Overview section of a control's help page. Every link is built as
       ''' CurrentObject.ToString, "_", the stored procedure name, then a suffix. For example,
       ''' TreeViewWindowsComponent with procedure GetOrders gives
       ''' TreeViewWindowsComponent_GetOrders_Members.htm, so the other pages must be saved under
       ''' the same names.
       ''' </summary>
       Private Sub CustomControlsOverview(ByVal StoredProcedure As StoredProcedure, ByVal CurrentObject As WindowsWebObject)

           Dim OverviewSqlObjectTypeSt As SqlObjectType = Nothing

           Select Case CurrentObject
               Case WindowsWebObject.EditableDataGridWindowsControl, WindowsWebObject.EditableDataGridWindowsItemControl, WindowsWebObject.EditableDataGridWindowsRowControl
                   OverviewSqlObjectTypeSt = SqlObjectType.EditableDataGrid
               Case WindowsWebObject.EditableDataGridWebControl, WindowsWebObject.EditableDataGridWebItemControl, WindowsWebObject.EditableDataGridWebRowControl
                   OverviewSqlObjectTypeSt = SqlObjectType.EditableDataGrid
               Case WindowsWebObject.TreeViewWindowsComponent, WindowsWebObject.TreeViewWebUserControl, WindowsWebObject.TreeViewWindowsItemComponent, WindowsWebObject.TreeViewWebItemUserControl
                   OverviewSqlObjectTypeSt = SqlObjectType.TreeView
           End Select

           ' The div and blockquote opened here are closed at the end of the method. Anything
           ' added must go between them.
           Response.WriteLine("		<div class=""MainTitle"">")
           Response.WriteLine("			Overview")
           Response.WriteLine("		</div>")
           Response.WriteLine("		<blockquote>")
           Response.WriteLine("			<div class=""MainBody"">")

           Response.WriteLine("				This class is based on a <a href=""" & GetURTHelp(CurrentObject) & """>" & GetBaseClassPath(CurrentObject, True) & "</a> class")
           Response.WriteLine("				and was built to display the resultset returned back by the <b>" & StoredProcedure.Name & "</b> stored procedure.")
           Response.WriteLine("				You can choose which field you want to display and which one is to be considered as a primary key.<br>")
           Response.WriteLine("				<br>")
           Response.WriteLine("				You can load the <b>whole</b> content of this resultset or only a <b>subset</b> of the records.<br>")
           Response.WriteLine("				<br>")
           Response.WriteLine("				Basically, you only have to call the two following methods to use this class:")
           Response.WriteLine("				<ul>")
           Response.WriteLine("					<li>")
           ' The fragments Initialize1 and RefreshData1 must match anchor names on the Members
           ' page. Otherwise the browser opens that page at the top.
           Response.WriteLine("						<a href=""" & CurrentObject.ToString & "_" & StoredProcedure.Name & "_Members.htm#Initialize1"">Initialize</a>")
           Response.WriteLine("					</li>")
           Response.WriteLine("					<li>")
           Response.WriteLine("						<a href=""" & CurrentObject.ToString & "_" & StoredProcedure.Name & "_Members.htm#RefreshData1"">RefreshData</a>")
           Response.WriteLine("					</li>")
           Response.WriteLine("				</ul>")
           Response.WriteLine("				<br>")
           Response.WriteLine("				See also:")
           Response.WriteLine("				<ul>")
           Response.WriteLine("					<li>")
           ' The Members, CS and VB suffixes name the sibling pages for this same control and
           ' procedure.
           Response.WriteLine("						<a href=""" & CurrentObject.ToString & "_" & StoredProcedure.Name & "_Members.htm"">Members overview</a>")
           Response.WriteLine("					</li>")
           Response.WriteLine("					<li>")
           Response.WriteLine("						<a href=""" & CurrentObject.ToString & "_" & StoredProcedure.Name & "_CS.htm"">See a Visual C# .NET example on how to use this class</a>")
           Response.WriteLine("					</li>")
           Response.WriteLine("					<li>")
           Response.WriteLine("						<a href=""" & CurrentObject.ToString & "_" & StoredProcedure.Name & "_VB.htm"">See a Visual Basic .NET example on how to use this class</a>")
           Response.WriteLine("					</li>")
           Response.WriteLine("				</ul>")

           Response.WriteLine("			</div>")
           Response.WriteLine("		</blockquote>")
       End Sub

       ''' <summary>
       ''' Writes the Members section of a control's help page, between HTMLHeader and HTMLFooter.
       ''' The control is the table's standard one when RelatedSqlObjectType is the procedure the
       ''' standard control calls (the display procedure for the list controls, the select
       ''' procedure for the grid-like ones, as in the standard controls overview), otherwise the
       ''' procedure's custom one. The Initialize1, RefreshData1 and CommitChanges anchors are the
       ''' targets of the overview pages' links.
       ''' </summary>
       Private Sub CustomControlsMembers(ByVal StoredProcedure As StoredProcedure, ByVal CurrentObject As WindowsWebObject, ByVal RelatedSqlObjectType As SqlObjectType, ByVal RelatedTable As Table)

           Dim IsListControl As Boolean
           Dim IsStandard As Boolean
           ' Both kinds of checked list are also in the list-control case below, so IsCheckedList
           ' implies IsListControl.
           Dim IsCheckedList As Boolean = (CurrentObject = WindowsWebObject.WinCheckedListBox Or CurrentObject = WindowsWebObject.WebCheckBoxList)
           Dim ClassName As String
           Dim CSParameters As String = ""
           Dim VBParameters As String = ""
           ' These defaults name the RefreshData3 key argument of a custom list control, which has
           ' no table key to type it: "ByVal PrimaryKey As Object" in Visual Basic and "object
           ' PrimaryKey" in C#.
           Dim KeyName As String = "PrimaryKey"
           Dim KeyType As String = "Object"

           ' Controls that fall to Case Else leave IsListControl at its default False, so they get
           ' no key overload of RefreshData.
           Select Case CurrentObject
               Case WindowsWebObject.WinComboBox, WindowsWebObject.WinListBox, WindowsWebObject.WinCheckedListBox, WindowsWebObject.WebDropDownList, WindowsWebObject.WebListBox, WindowsWebObject.WebCheckBoxList
                   IsListControl = True
                   ' A list control is standard only when the related procedure is the display
                   ' procedure, so a list control on the select procedure is documented as custom.
                   IsStandard = (RelatedSqlObjectType = SqlObjectType.SpDisplay)
               Case Else
                   ' Every other control is standard only for the select procedure.
                   IsStandard = (RelatedSqlObjectType = SqlObjectType.SpSelect)
           End Select

           ' The Initialize arguments after the connection: the table's foreign keys for a
           ' standard control; the value and display members (list controls) and the procedure's
           ' parameters for a custom one, @ReturnXML only for a procedure not generated for a table.
           If IsStandard Then
               ' A standard control is named after the table, not the procedure, while its page
               ' links still use the procedure name.
               ClassName = GetWindowsWebStandardObjectName(Application, Source, RelatedTable, CurrentObject, True)
               For Each Column As Column In RelatedTable.ForeignKeys
                   ' Each argument starts with ", " so the string can be appended right after the
                   ' connection argument of either Initialize overload; a table with no foreign
                   ' keys leaves both strings empty.
                   CSParameters &= ", " & Column.DotNetType.FullSqlTypesEquivalent & " FK_" & GetProperName(Column.Name, False)
                   VBParameters &= ", ByVal FK_" & GetProperName(Column.Name, False) & " As " & Column.DotNetType.FullSqlTypesEquivalent
               Next
               If IsListControl Then
                   ' Only the first primary key column names and types the key, so the table must
                   ' have at least one primary key column or the index fails; a composite key is
                   ' still typed by its first column.
                   KeyName = "PK_" & GetProperName(RelatedTable.PrimaryKeys(0).Name, False)
                   KeyType = RelatedTable.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent
               End If
           Else
               ClassName = GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, CurrentObject, True)
               If IsListControl Then
                   ' Plain assignment is enough because both strings are still empty here; these
                   ' two arguments always come before the procedure's own parameters.
                   CSParameters = ", string valueMember, string displayMember"
                   VBParameters = ", ByVal valueMember As String, ByVal displayMember As String"
               End If
               For Each Parameter As Parameter In StoredProcedure.Parameters
                   ' @RETURN_VALUE is always skipped, and @ReturnXML is kept only for SpNone. For
                   ' example, @RETURN_VALUE, @CustomerID and @ReturnXML with SpSelect keep only
                   ' @CustomerID.
                   If Parameter.Name <> "@RETURN_VALUE" And (Parameter.Name <> "@ReturnXML" Or RelatedSqlObjectType = SqlObjectType.SpNone) Then
                       ' Substring(1) drops the leading "@", so "@CustomerID" is passed to
                       ' GetProperName as "CustomerID" before the "param_" prefix is added.
                       CSParameters &= ", " & Parameter.DotNetType.FullSqlTypesEquivalent & " param_" & GetProperName(Parameter.Name.Substring(1), False)
                       VBParameters &= ", ByVal param_" & GetProperName(Parameter.Name.Substring(1), False) & " As " & Parameter.DotNetType.FullSqlTypesEquivalent
                   End If
               Next
           End If
           If IsCheckedList Then
               ' A checked list takes several keys in one ArrayList, so the name becomes plural in
               ' form: "ArrayOf_PK_" plus the key name for a standard control,
               ' "ArrayOf_PrimaryKeys" for a custom one.
               KeyName = "ArrayOf_" & KeyName & IIf(IsStandard, "", "s")
               KeyType = "System.Collections.ArrayList"
           End If

           Response.WriteLine("		<div class=""MainTitle"">")
           Response.WriteLine("			Overview")
           Response.WriteLine("		</div>")
           Response.WriteLine("		<blockquote>")
           Response.WriteLine("			<div class=""MainBody"">")
           ' The link target comes from GetURTHelp and its text from GetBaseClassPath, both chosen
           ' by CurrentObject, as on the Overview page.
           Response.WriteLine("				The <b>" & ClassName & "</b> class is based on a <a href=""" & GetURTHelp(CurrentObject) & """>" & GetBaseClassPath(CurrentObject, True) & "</a> class")
           If IsStandard Then
               ' The relative paths climb two folders, so this page must sit two levels below the
               ' folders holding the Tables and Stored_Procedures pages.
               Response.WriteLine("				and displays the [<a href=""../../Tables/" & RelatedTable.Name & ".htm"">" & RelatedTable.Name & "</a>] table content returned back by the <b>" & StoredProcedure.Name & "</b> stored procedure.<br>")
           Else
               Response.WriteLine("				and displays the resultset returned back by the [<a href=""../../Stored_Procedures/" & StoredProcedure.Name & ".htm"">" & StoredProcedure.Name & "</a>] stored procedure.<br>")
           End If
           ' These example links use the same CurrentObject_Procedure_Suffix names as the Overview
           ' page, so all pages of one control agree on file names.
           Response.WriteLine("				To see an example on how to use this class in Visual C# .NET, click <a href=""" & CurrentObject.ToString & "_" & StoredProcedure.Name & "_CS.htm"">here</a>.<br>")
           Response.WriteLine("				To see an example on how to use this class in Visual Basic .NET, click <a href=""" & CurrentObject.ToString & "_" & StoredProcedure.Name & "_VB.htm"">here</a>.<br>")
           Response.WriteLine("			</div>")
           Response.WriteLine("		</blockquote>")

           Response.WriteLine("		<hr>")
           Response.WriteLine("		<div class=""MainTitle"">")
           Response.WriteLine("			All members")
           Response.WriteLine("		</div>")
           Response.WriteLine("		<blockquote>")
           Response.WriteLine("			<div class=""MainBody"">")
           Response.WriteLine("				<ul>")
           ' This condition must match the one that writes the CommitChanges member below, or the
           ' list entry points to an anchor that does not exist.
           If IsStandard And CurrentObject = WindowsWebObject.WinDataGrid Then
               Response.WriteLine("					<li><a href=""#CommitChanges"">CommitChanges</a></li>")
           End If
           ' Only the first overload of Initialize and of RefreshData is listed; the other
           ' overloads are reached by scrolling from it.
           Response.WriteLine("					<li><a href=""#Initialize1"">Initialize</a></li>")
           ' Same pairing rule as for CommitChanges: this test must stay identical to the one
           ' before the RefreshCurrentRecord member.
           If IsStandard And IsListControl Then
               Response.WriteLine("					<li><a href=""#RefreshCurrentRecord"">RefreshCurrentRecord</a></li>")
           End If
           Response.WriteLine("					<li><a href=""#RefreshData1"">RefreshData</a></li>")
           Response.WriteLine("				</ul>")
           Response.WriteLine("			</div>")
           Response.WriteLine("		</blockquote>")

           Response.WriteLine("		<hr>")
           Response.WriteLine("		<div class=""MainTitle"">")
           Response.WriteLine("			Public Methods")
           Response.WriteLine("		</div>")
           Response.WriteLine("		<blockquote>")
           If IsStandard And CurrentObject = WindowsWebObject.WinDataGrid Then
               ' The arguments are the anchor, the heading, the Visual Basic declaration, the C#
               ' declaration and the description, in that order.
               CustomControlsMember("CommitChanges", "CommitChanges", "Public Sub CommitChanges()", "public void CommitChanges();", "Saves the records the user has inserted, updated or deleted in the grid to the database.")
           End If
           ' When no arguments were collected, VBParameters and CSParameters are empty and the
           ' signature holds only the connection string.
           CustomControlsMember("Initialize1", "Initialize", "Public Sub Initialize(ByVal connectionString As String" & VBParameters & ")", "public void Initialize(string connectionString" & CSParameters & ");", "Initializes the control with a connection string to the database and the values it needs to call the stored procedure. The data is loaded only when RefreshData is called.")
           ' Both Initialize overloads get the same extra arguments, so they differ only in how
           ' the connection is given.
           CustomControlsMember("Initialize2", "Initialize", "Public Sub Initialize(ByVal sqlConnection As System.Data.SqlClient.SqlConnection" & VBParameters & ")", "public void Initialize(System.Data.SqlClient.SqlConnection sqlConnection" & CSParameters & ");", "Initializes the control with a SqlConnection to the database and the values it needs to call the stored procedure.")
           If IsStandard And IsListControl Then
               CustomControlsMember("RefreshCurrentRecord", "RefreshCurrentRecord", "Public Function RefreshCurrentRecord() As Boolean", "public bool RefreshCurrentRecord();", "Refreshes all the table fields of the selected record, which can then be read through the Abstract_" & RelatedTable.Name & " property.")
           End If
           CustomControlsMember("RefreshData1", "RefreshData", "Public Sub RefreshData()", "public void RefreshData();", "Loads or reloads the records. Initialize must be called first.")
           ' Its description holds markup; CustomControlsMember writes descriptions as raw HTML,
           ' so the bold tags render.
           CustomControlsMember("RefreshData2", "RefreshData", "Public Sub RefreshData(ByVal startRecord As Integer, ByVal maxRecords As Integer)", "public void RefreshData(int startRecord, int maxRecords);", "Loads or reloads <b>maxRecords</b> records, starting with the zero-based record number <b>startRecord</b>.")
           If IsListControl Then
               ' KeyType "Object" becomes the C# keyword "object", while ArrayList and SqlTypes
               ' names are valid as written in both languages. The checked-list test picks the
               ' description for several keys or one.
               CustomControlsMember("RefreshData3", "RefreshData", "Public Sub RefreshData(ByVal " & KeyName & " As " & KeyType & ")", "public void RefreshData(" & IIf(KeyType = "Object", "object", KeyType) & " " & KeyName & ");", "Loads or reloads the records and " & IIf(IsCheckedList, "checks the records whose primary keys are given.", "selects the record whose primary key is given (the first one when it is null)."))
           End If
           Response.WriteLine("		</blockquote>")
       End Sub

       ''' <summary>
       ''' Writes one member of CustomControlsMembers: its anchor, its name, its Visual Basic and C#
       ''' declarations and what it does.
       ''' </summary>
       Private Sub CustomControlsMember(ByVal Anchor As String, ByVal Name As String, ByVal VBDeclaration As String, ByVal CSDeclaration As String, ByVal Description As String)
           ' The empty named anchor is what the "#Initialize1" style links on this page and the
           ' Overview page scroll to.
           Response.WriteLine("			<a name=""" & Anchor & """></a>")
           Response.WriteLine("			<div class=""Highlight"">")
           Response.WriteLine("				" & Name)
           Response.WriteLine("			</div>")
           Response.WriteLine("			<blockquote>")
           Response.WriteLine("				<table style=""background-color: gainsboro;"">")
           Response.WriteLine("					<tr>")
           Response.WriteLine("						<td>")
           Response.WriteLine("				<div class=""SeeAlsoBody"">")
           Response.WriteLine("					[Visual Basic .NET]")
           Response.WriteLine("				</div>")
           Response.WriteLine("				<div class=""Code"">")
           ' Every ", " becomes a Visual Basic line continuation plus an indented new line, so
           ' each argument gets its own row, e.g. "startRecord As Integer, _" then "ByVal
           ' maxRecords As Integer)". A type name containing ", " would also be split.
           Response.WriteLine("					" & VBDeclaration.Replace(", ", ", _<br>&nbsp;&nbsp;&nbsp;&nbsp;") & "<br>")
           Response.WriteLine("				</div>")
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
           ' C# needs no continuation character, so only the line break and indent are inserted
           ' after each comma.
           Response.WriteLine("					" & CSDeclaration.Replace(", ", ",<br>&nbsp;&nbsp;&nbsp;&nbsp;") & "<br>")
           Response.WriteLine("				</div>")
           Response.WriteLine("						</td>")
           Response.WriteLine("					</tr>")
           Response.WriteLine("				</table>")
           Response.WriteLine("				<br>")
           Response.WriteLine("				<div class=""MainBody"">")
           ' Description is written without encoding, so any markup it contains is rendered and
           ' any literal "<" or "&" must already be escaped by the caller.
           Response.WriteLine("					" & Description)
           Response.WriteLine("				</div>")
           Response.WriteLine("			</blockquote>")
       End Sub

   End Class
