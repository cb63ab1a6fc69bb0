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

   End Class
