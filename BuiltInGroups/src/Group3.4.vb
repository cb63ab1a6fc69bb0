' Writes into Response the C# source of one sealed Windows Forms or ASP.NET list control class
' that shows a table through its display stored procedure. CreateControls first requires a
' single-column primary key and an existing display procedure. If either is missing, it records a
' status on Source.CurrentTemplate and returns before writing anything. It then derives a
' namespace and a Windows or Web flavour from ClassType, and emits fields, properties, Dispose,
' constructor, Initialize, RefreshData, check-state helpers and RefreshCurrentRecord in that
' order. The emitted class needs Initialize before RefreshData, and foreign-key columns become
' Initialize parameters copied into the procedure's parameters on every refresh.
Imports Olymars
Imports Olymars.Executor
Imports Olymars.SqlDbScan

Imports BuiltInGroupsExtension
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group3

    ''' <summary>
    ''' Table supplies the names, the key column and the foreign-key columns. ClassType selects the
    ''' base class path, the namespace suffix and which optional members are written. Output goes
    ''' straight to the shared Response, and the first write is the CSComment call below, so every
    ''' early return has to come before that call, as the three checks do.
    ''' </summary>
    Private Sub CreateControls(ByVal Table As Table, ByVal ClassType As WindowsWebObject)
        ' Check that the table has one primary key only
        If Table.HasPrimaryKey Then
            ' Only a one-column key is accepted because every generated member reads the key from
            ' PrimaryKeys(0) alone, and the Windows selection properties take it from column 0 of
            ' each row. With two key columns, everything emitted below would still use only the
            ' first.
            If CType(Table.PrimaryKeys, System.Collections.ArrayList).Count > 1 Then
                ' It has more than one primary key
                Source.CurrentTemplate.ExecutionStatusCode = 1 '  Generation was ok but something happended
                ' The message names the table so the template status says which table was skipped.
                ' Exit Sub follows at once, so this method writes nothing for the table.
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has more than one primary key. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If
        Else
            ' No primary key, we will not generate anything
            Source.CurrentTemplate.ExecutionStatusCode = 1 '  Generation was ok but something happended
            ' Same outcome and status code as the composite-key case; the two are told apart only
            ' by the message text.
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no primary key. As a consequence, no code has been generated.", Table.Name)
            Exit Sub
        End If

        Dim StoredProcedure As StoredProcedure
        ' Column is the loop variable of every foreign-key loop and is also pointed at the key
        ' column in the Windows selection section. Each later foreign-key loop overwrites it,
        ' which is why the rest of the method reads the key through Table.PrimaryKeys(0) rather
        ' than through this variable.
        Dim Column As Column
        ' Holds one foreign-key column's proper name so the same text forms both sides of the
        ' emitted "this.FK_x = FK_x;" assignment and the right side of the parameter copy in
        ' RefreshData.
        Dim Sig As String
        Dim SqlObjectName As String ' Sql Object name
        Dim NameSpaceName As String ' Namespace name
        Dim BaseClassPath As String ' Base class for this class
        Dim DataClassesStoredProcedureName As String ' Data classes Sp name
        Dim InstanceName As String ' Name of an object
        Dim PrimaryKeyName As String ' Name of the primary key
        ' Set only by the Select Case on ClassType and compared by string everywhere after, so its
        ' value must match the "Windows" and "Web" literals exactly.
        Dim Type As String ' Object's type

        ' Get the SqlObjectName of the corresponding stored procedure
        SqlObjectName = CommonClass.GetSqlObjectName(Table, SqlObjectType.SpDisplay, False)
        ' Does the corresponding stored procedure exist? It is mandatory for this template
        StoredProcedure = Application.StoredProcedures(SqlObjectName)
        ' The lookup uses the name GetSqlObjectName derives for the display procedure. Everything
        ' emitted below is built on that procedure's generated parameter and resultset classes.
        ' Its absence therefore stops generation with the higher status code instead of writing
        ' references to classes for a procedure that is not there.
        If StoredProcedure Is Nothing Then
            Source.CurrentTemplate.ExecutionStatusCode = 2 ' At least a mandatory thing is missing
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' stored procedure does not exist and is unfortunately mandatory for this template. As a consequence, no code has been generated.", SqlObjectName)
            Exit Sub
        End If
        ' Get the Data Classes Stored Procedure Name
        DataClassesStoredProcedureName = CommonClass.GetDataClassStoredProcedureName(Application, Source, StoredProcedure, False)
        ' Write the CS comment in the file
        CommonClass.CSComment(Application, Response, Source, 1, DynamicParameters_Language.ToString, DynamicParameters_DeveloperAlias)

        ' Get ProperName of table name to be used by classes names
        InstanceName = CommonClass.GetProperName(Table.Name, False)

        ' Indexing PrimaryKeys(0) is safe only because the checks above guarantee exactly one key.
        ' The name feeds the PK_ and ArrayOf_PK_ parameter names of the emitted RefreshData and
        ' check-state methods; for example, a PrimaryKeyName of "Id" yields parameters PK_Id and
        ' ArrayOf_PK_Id.
        PrimaryKeyName = CommonClass.GetProperName(Table.PrimaryKeys(0).Name, False)

        ' Get the Base class path
        BaseClassPath = CommonClass.GetBaseClassPath(ClassType, True)

        ' Usually, ClassType is one of the built-in standard ones
        Select Case ClassType
            ' Each case appends a fixed suffix to the Windows or Web namespace setting. With a
            ' Windows namespace setting of "App.Win", WinCheckedListBox yields
            ' "App.Win.CheckedListBoxes". Type then decides which member shapes are written later.
            ' The Windows flavour uses SelectedValue, BeginUpdate and Dispose(bool); the Web
            ' flavour uses ListItem string values, DataBind and the parameterless Dispose.
            Case WindowsWebObject.WinCheckedListBox
                NameSpaceName = CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes"
                Type = "Windows"
            Case WindowsWebObject.WinComboBox
                NameSpaceName = CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes"
                Type = "Windows"
            Case WindowsWebObject.WinDataGrid
                NameSpaceName = CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids"
                Type = "Windows"
            Case WindowsWebObject.WebDataGrid
                NameSpaceName = CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids"
                Type = "Windows"
            Case WindowsWebObject.WinListBox
                NameSpaceName = CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes"
                Type = "Windows"
            Case WindowsWebObject.WebListBox
                NameSpaceName = CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes"
                Type = "Web"
            Case WindowsWebObject.WebCheckBoxList
                NameSpaceName = CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists"
                Type = "Web"
            Case WindowsWebObject.WebDataList
                NameSpaceName = CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists"
                Type = "Web"
            Case WindowsWebObject.WebDropDownList
                NameSpaceName = CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists"
                Type = "Web"
            Case WindowsWebObject.WebRepeater
                NameSpaceName = CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters"
                Type = "Web"
        End Select

        ' Write the file
        Response.WriteLine("using System;")
        ' These aliases let every later emitted member name the data-class stored-procedure and
        ' parameter types as SPs.Name and Params.Name. Renaming an alias here means renaming every
        ' such prefix written below.
        Response.WriteLine("using SPs = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures;")
        Response.WriteLine("using Params = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters;")
        Response.WriteLine("using Abstracts = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ";")
        Response.WriteLine("")
        ' The namespace brace opened here and the class brace opened at the class declaration are
        ' both closed by the last two WriteLine calls of this method.
        Response.WriteLine("namespace " & NameSpaceName & " {")
        Response.WriteLine("")
        Response.WriteLine("	/// <summary>")
        Response.WriteLine("	/// This class derives from " & BaseClassPath & " class and was built to display the '" & Table.Name & "' table content.")
        Response.WriteLine("	/// </summary>")

        ' Add the OlymarsAttribute
        Response.WriteLine("#if OLYMARS_ATTRIBUTE || OLYMARS_DEBUG")
        ' The attribute records the developer alias, the UTC generation time, the table name and
        ' Table.Version. Its #if also accepts the debug symbol, so whenever the debug revision
        ' check in Initialize is compiled in, the attribute that check reads back by reflection is
        ' compiled in too. A class generated while Table.Version is 3 carries
        ' SqlObjectDependancyRevision=3, which Initialize later compares with the live table.
        Response.WriteLine("	[" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformation(DeveloperName=""" & DynamicParameters_DeveloperAlias & """, GeneratedOn=""" & Date.UtcNow.ToString("yyyy/MM/dd HH:mm:ss") & """, SqlObjectDependancyName=""" & Table.Name & """, SqlObjectDependancyRevision=" & CType(Table.Version, String) & ")]")
        Response.WriteLine("#endif")

        ' The bitmap resource is resolved relative to the generated class itself and named after
        ' the enum member, so WinComboBox yields "WinComboBox.bmp".
        Response.WriteLine("	[System.Drawing.ToolboxBitmap(typeof(" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, ClassType, False) & "), """ & ClassType.ToString & ".bmp"")]")

        ' The class name comes from GetWindowsWebStandardObjectName with False. The constructor
        ' and the CustomException text below call it with the same arguments, and the
        ' constructor's name must equal this one for the emitted code to compile.
        Response.WriteLine("	public sealed class " & CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, ClassType, False) & " : " & BaseClassPath & " {")
        Response.WriteLine("")
        ' Holds the parameter object of the most recent RefreshData call. It is null until the
        ' first refresh, is exposed through SP_Parameter and is disposed in Dispose.
        Response.WriteLine("		private Params." & DataClassesStoredProcedureName & " param;")
        ' The "o" prefix in front of the abstract class name keeps this field apart from the
        ' public property of the same base name written later. It stays null until
        ' RefreshCurrentRecord creates it.
        Response.WriteLine("		private " & CommonClass.GetAbstractClassName(Application, Source, Table, True) & " o" & CommonClass.GetAbstractClassName(Application, Source, Table, False) & ";")

        ' Foreign keys
        If Table.HasForeignKey Then
            For Each Column In CType(Table.Columns, System.Collections.ArrayList)
                If Column.IsForeignKey Then
                    ' One field per foreign-key column, typed with the column's SqlTypes
                    ' equivalent and starting as that type's Null, so RefreshData sends Null for
                    ' that parameter unless Initialize supplied a value. The fields, the
                    ' Initialize parameters, the Dispose resets and the parameter copies all walk
                    ' Table.Columns in the same order, so they always line up.
                    Response.WriteLine("		private " & Column.DotNetType.FullSqlTypesEquivalent & " FK_" & CommonClass.GetProperName(Column.Name, False) & " = " & Column.DotNetType.FullSqlTypesEquivalent & ".Null;")
                End If
            Next
        End If

        If Type = "Windows" Then
            ' Becomes true only between the DataSource assignment and the ValueMember and
            ' DisplayMember assignments inside RefreshData, while the Windows list is being
            ' rebuilt. BindingInProgress exposes it to code running during that span.
            Response.WriteLine("		private bool bindingInProgress = false;")
            If ClassType = WindowsWebObject.WinCheckedListBox Then
                ' Becomes true only while the typed SetRecordsCheckState changes item states, so
                ' code reading InternalItemCheckStateUpdateInProgress during those changes sees
                ' true.
                Response.WriteLine("		private bool internalItemCheckStateUpdateInProgress = false;")
            End If
        End If

        ' Each connection field is set only by its own Initialize overload; the other field keeps
        ' whatever value it last had.
        Response.WriteLine("		private string connectionString;")
        Response.WriteLine("		private System.Data.SqlClient.SqlConnection sqlConnection;")

        ' Starts at None and is overwritten by each Initialize call. RefreshData,
        ' RefreshCurrentRecord and the ConnectionString and SqlConnection getters all branch on
        ' this value, not on whether a connection field is null.
        Response.WriteLine("		private " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType LastKnownConnectionType = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.None;")

        If Type = "Web" Then
            ' Web only. It defaults to true, so a RefreshData call binds at once. Setting it false
            ' leaves DataBind to the caller, and the default-selection steps in RefreshData then
            ' run against the Items that existed before binding.
            Response.WriteLine("		private bool doDataBindAfterRefreshData = true;")
        End If
        Response.WriteLine("")

        If Type = "Windows" Then
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Returns True if binding operation is in progress.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		public bool BindingInProgress {")
            Response.WriteLine("")
            Response.WriteLine("			get {")
            Response.WriteLine("")
            Response.WriteLine("				return(this.bindingInProgress);")
            Response.WriteLine("			}")
            Response.WriteLine("		}")
            Response.WriteLine("")

            If ClassType = WindowsWebObject.WinCheckedListBox Then
                Response.WriteLine("		/// <summary>")
                Response.WriteLine("		/// Returns True if an internal item CheckState update operation is in progress.")
                Response.WriteLine("		/// </summary>")
                Response.WriteLine("		public bool InternalItemCheckStateUpdateInProgress {")
                Response.WriteLine("")
                Response.WriteLine("			get {")
                Response.WriteLine("")
                Response.WriteLine("				return(this.internalItemCheckStateUpdateInProgress);")
                Response.WriteLine("			}")
                Response.WriteLine("		}")
                Response.WriteLine("")
            End If
        End If

        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Returns the current type of connection that is going or has been used against the Sql Server database.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		public " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType ConnectionType {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        Response.WriteLine("				return(this.LastKnownConnectionType);")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Returns the connection string used to access the Sql Server database.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		public string ConnectionString {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        ' The getter checks the recorded kind, not the field. After Initialize(string) followed by
        ' Initialize(SqlConnection), connectionString still holds the first string, yet reading
        ' ConnectionString throws because the kind is now SqlConnection.
        Response.WriteLine("				if (this.LastKnownConnectionType != " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString) {")
        Response.WriteLine("")
        Response.WriteLine("					throw new InvalidOperationException(""The connection string was not set in the class constructor."");")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				return(this.connectionString);")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Returns the SqlConnection used to access the Sql Server database.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		public System.Data.SqlClient.SqlConnection SqlConnection {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        ' Mirror of ConnectionString: this getter succeeds only when the last Initialize call took
        ' a SqlConnection.
        Response.WriteLine("				if (this.LastKnownConnectionType != " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection) {")
        Response.WriteLine("")
        Response.WriteLine("					throw new InvalidOperationException(""The SqlConnection was not set in the class constructor."");")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				return(this.sqlConnection );")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Returns the Parameter class that was used to populate this control.")
        Response.WriteLine("		/// </summary>")
        ' Returns null until RefreshData has run once. Afterwards each refresh replaces it with a
        ' new parameter object carrying the foreign-key values that were sent.
        Response.WriteLine("		public Params." & DataClassesStoredProcedureName & " SP_Parameter {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        Response.WriteLine("				return(this.param);")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Returns the '" & Table.Name & "' abstract class so that you can access any table")
        Response.WriteLine("		/// column for the current record selection. When the selection has changed, you need to call the")
        Response.WriteLine("		/// RefreshCurrentRecord method first before accessing this property.")
        Response.WriteLine("		/// </summary>")
        ' Returns whatever RefreshCurrentRecord last loaded, so a selection change shows up here
        ' only after another RefreshCurrentRecord call.
        Response.WriteLine("		public " & CommonClass.GetAbstractClassName(Application, Source, Table, True) & " " & CommonClass.GetAbstractClassName(Application, Source, Table, False) & " {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        Response.WriteLine("				return(this.o" & CommonClass.GetAbstractClassName(Application, Source, Table, False) & ");")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")

        If Type = "Windows" Then
            ' Points Column at the key column for the Windows selection properties only; the next
            ' foreign-key loop reuses the variable.
            Column = Table.PrimaryKeys(0)
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Returns the currently selected record primary key.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		public " & Column.DotNetType.FullSqlTypesEquivalent & " SelectedRecordID {")
            Response.WriteLine("")
            Response.WriteLine("			get {")
            Response.WriteLine("")
            ' Both branches return the key's SqlTypes form. With no selection the property returns
            ' that type's Null. Otherwise column 0 of the selected DataRowView row is unboxed to
            ' the common type and wrapped; for a SqlInt32/Int32 key with row value 7, this gives
            ' new SqlInt32((Int32)7). Column 0 of the procedure's resultset therefore has to hold
            ' the key.
            Response.WriteLine("				if (base.SelectedIndex == -1) {")
            Response.WriteLine("")
            Response.WriteLine("					return(" & Column.DotNetType.FullSqlTypesEquivalent & ".Null);")
            Response.WriteLine("				}")
            Response.WriteLine("")
            Response.WriteLine("				return(new " & Column.DotNetType.FullSqlTypesEquivalent & "((" & Column.DotNetType.FullCommonTypeSystemEquivalent & ")((System.Data.DataRowView)this.SelectedItem).Row[0]));")
            Response.WriteLine("			}")
            Response.WriteLine("		}")
            Response.WriteLine("")

            Select Case ClassType
                Case WindowsWebObject.WinListBox
                    Response.WriteLine("		/// <summary>")
                    Response.WriteLine("		/// Returns an array of the currently selected records primary keys. This is only")
                    Response.WriteLine("		/// available when SelectionMode=MultiSimple or SelectionMode=MultiExtended")
                    Response.WriteLine("		/// </summary>")
                    Response.WriteLine("		public System.Collections.ArrayList SelectedRecordsID {")
                    Response.WriteLine("")
                    Response.WriteLine("			get {")
                    Response.WriteLine("						")
                    ' SelectedItems holds several rows only in the multi-select modes, so None and
                    ' One are rejected before the list is built.
                    Response.WriteLine("				if (this.SelectionMode == System.Windows.Forms.SelectionMode.None || this.SelectionMode == System.Windows.Forms.SelectionMode.One) {")
                    Response.WriteLine("")
                    Response.WriteLine("					throw new InvalidOperationException(""Not available given the current selection behavior (SelectionMode property) of this control."");")
                    Response.WriteLine("				}")
                    Response.WriteLine("")
                    Response.WriteLine("				System.Collections.ArrayList arrayList = new System.Collections.ArrayList();")
                    Response.WriteLine("				")
                    Response.WriteLine("				foreach(object currentItem in this.SelectedItems) {")
                    Response.WriteLine("				")
                    ' Items are converted exactly as SelectedRecordID converts them, so the
                    ' ArrayList holds SqlTypes values. With nothing selected the loop adds nothing
                    ' and an empty list is returned.
                    Response.WriteLine("					arrayList.Add(new " & Column.DotNetType.FullSqlTypesEquivalent & "((" & Column.DotNetType.FullCommonTypeSystemEquivalent & ")((System.Data.DataRowView)currentItem).Row[0]));")
                    Response.WriteLine("				}")
                    Response.WriteLine("				")
                    Response.WriteLine("				return(arrayList);")
                    Response.WriteLine("			}")
                    Response.WriteLine("		}")
                    Response.WriteLine("")

                Case WindowsWebObject.WinCheckedListBox
                    Response.WriteLine("		/// <summary>")
                    Response.WriteLine("		/// Returns an array of the currently checked records primary keys")
                    Response.WriteLine("		/// </summary>")
                    Response.WriteLine("		public System.Collections.ArrayList CheckedRecordsID {")
                    Response.WriteLine("")
                    Response.WriteLine("			get {")
                    Response.WriteLine("						")
                    Response.WriteLine("				System.Collections.ArrayList arrayList = new System.Collections.ArrayList();")
                    Response.WriteLine("				")
                    ' Walks CheckedItems without any SelectionMode check, because checking is
                    ' independent of selection in a CheckedListBox. Elements are SqlTypes values,
                    ' and the list is empty when nothing is checked.
                    Response.WriteLine("				foreach(object currentItem in this.CheckedItems) {")
                    Response.WriteLine("				")
                    Response.WriteLine("					arrayList.Add(new " & Column.DotNetType.FullSqlTypesEquivalent & "((" & Column.DotNetType.FullCommonTypeSystemEquivalent & ")((System.Data.DataRowView)currentItem).Row[0]));")
                    Response.WriteLine("				}")
                    Response.WriteLine("				")
                    Response.WriteLine("				return(arrayList);")
                    Response.WriteLine("			}")
                    Response.WriteLine("		}")
                    Response.WriteLine("")

            End Select
        Else
            Select Case ClassType
                ' Only the single-selection web lists get this property; the check box list and
                ' the grid, data-list and repeater controls do not.
                Case WindowsWebObject.WebDropDownList, WindowsWebObject.WebListBox
                    Response.WriteLine("		/// <summary>")
                    Response.WriteLine("		/// Returns the currently selected record primary key.")
                    Response.WriteLine("		/// </summary>")
                    Response.WriteLine("		public " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " SelectedRecordID {")
                    Response.WriteLine("")
                    Response.WriteLine("			get {")
                    Response.WriteLine("")

                    ' Web list values are strings, so the key is parsed back. A Guid key uses the
                    ' Guid constructor because Convert has no ToGuid method. Any other key uses
                    ' Convert.To plus the short common type name, so "Int32" emits
                    ' Convert.ToInt32(this.SelectedItem.Value), whose result converts to the
                    ' SqlTypes return type.
                    If Table.PrimaryKeys(0).DotNetType.CommonTypeSystemEquivalent = "Guid" Then
                        Response.WriteLine("				return(new Guid(this.SelectedItem.Value));")
                    Else
                        Response.WriteLine("				return(Convert.To" & Table.PrimaryKeys(0).DotNetType.CommonTypeSystemEquivalent & "(this.SelectedItem.Value));")
                    End If

                    Response.WriteLine("			}")
                    Response.WriteLine("		}")
                    Response.WriteLine("")
            End Select

            Select Case ClassType
                Case WindowsWebObject.WebListBox
                    Response.WriteLine("		/// <summary>")
                    Response.WriteLine("		/// Returns an array of the currently selected records primary keys. This is only")
                    Response.WriteLine("		/// available when SelectionMode=Multiple")
                    Response.WriteLine("		/// </summary>")
                    Response.WriteLine("		public System.Collections.ArrayList SelectedRecordsID {")
                    Response.WriteLine("")
                    Response.WriteLine("			get {")
                    Response.WriteLine("						")
                    ' Unlike the Windows version, this walks every ListItem and tests Selected. It
                    ' adds the parsed common-type values (Int32 rather than SqlInt32, for
                    ' instance), so the web and Windows SelectedRecordsID lists hold different
                    ' element types.
                    Response.WriteLine("				if (this.SelectionMode != System.Web.UI.WebControls.ListSelectionMode.Multiple) {")
                    Response.WriteLine("")
                    Response.WriteLine("					throw new InvalidOperationException(""Not available given the current selection behavior (SelectionMode property) of this control."");")
                    Response.WriteLine("				}")
                    Response.WriteLine("")
                    Response.WriteLine("				System.Collections.ArrayList arrayList = new System.Collections.ArrayList();")
                    Response.WriteLine("				")
                    Response.WriteLine("				foreach(System.Web.UI.WebControls.ListItem currentItem in this.Items) {")
                    Response.WriteLine("				")
                    Response.WriteLine("					if (currentItem.Selected) {")
                    Response.WriteLine("					")
                    ' Same Guid-or-Convert choice as SelectedRecordID, applied to each selected
                    ' item's string value.
                    If Table.PrimaryKeys(0).DotNetType.CommonTypeSystemEquivalent = "Guid" Then
                        Response.WriteLine("						arrayList.Add(new Guid(currentItem.Value));")
                    Else
                        Response.WriteLine("						arrayList.Add(Convert.To" & Table.PrimaryKeys(0).DotNetType.CommonTypeSystemEquivalent & "(currentItem.Value));")
                    End If
                    Response.WriteLine("					}")
                    Response.WriteLine("				}")
                    Response.WriteLine("				")
                    Response.WriteLine("				return(arrayList);")
                    Response.WriteLine("			}")
                    Response.WriteLine("		}")
                    Response.WriteLine("")
                Case WindowsWebObject.WebCheckBoxList
                    Response.WriteLine("		/// <summary>")
                    Response.WriteLine("		/// Returns an array of the currently checked records primary keys.")
                    Response.WriteLine("		/// </summary>")
                    Response.WriteLine("		public System.Collections.ArrayList CheckedRecordsID {")
                    Response.WriteLine("")
                    Response.WriteLine("			get {")
                    Response.WriteLine("						")
                    Response.WriteLine("				System.Collections.ArrayList arrayList = new System.Collections.ArrayList();")
                    Response.WriteLine("				")
                    ' A CheckBoxList reports checked boxes through ListItem.Selected, so checked
                    ' here means Selected and no mode check is needed. Elements are common-type
                    ' values, as in the web SelectedRecordsID.
                    Response.WriteLine("				foreach(System.Web.UI.WebControls.ListItem currentItem in this.Items) {")
                    Response.WriteLine("				")
                    Response.WriteLine("					if (currentItem.Selected) {")
                    Response.WriteLine("					")
                    If Table.PrimaryKeys(0).DotNetType.CommonTypeSystemEquivalent = "Guid" Then
                        Response.WriteLine("						arrayList.Add(new Guid(currentItem.Value));")
                    Else
                        Response.WriteLine("						arrayList.Add(Convert.To" & Table.PrimaryKeys(0).DotNetType.CommonTypeSystemEquivalent & "(currentItem.Value));")
                    End If
                    Response.WriteLine("					}")
                    Response.WriteLine("				}")
                    Response.WriteLine("				")
                    Response.WriteLine("				return(arrayList);")
                    Response.WriteLine("			}")
                    Response.WriteLine("		}")
                    Response.WriteLine("")
            End Select
        End If

        If Type = "Windows" Then
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Disposes the current instance of this object.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""disposing"">")
            Response.WriteLine("		/// true to release both managed and unmanaged resources;")
            Response.WriteLine("		/// false to release only unmanaged resources.")
            Response.WriteLine("		/// </param>")
            ' Windows controls override Dispose(bool) from their component base, while web
            ' controls override the parameterless Dispose. The cleanup written below is the same
            ' for both, except that the Windows version runs it only when disposing is true.
            Response.WriteLine("		protected override void Dispose(bool disposing) {")
        Else
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Disposes the current instance of this object.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		public override void Dispose() {")
        End If

        Response.WriteLine("")

        If Type = "Windows" Then
            ' Drops the cached record object, resets every foreign-key field to Null and disposes
            ' the parameter object. base.Dispose(disposing) is written outside the if, so it runs
            ' in both cases.
            Response.WriteLine("			if (disposing) {")
            Response.WriteLine("")
            Response.WriteLine("				this.o" & CommonClass.GetAbstractClassName(Application, Source, Table, False) & " = null;")
            Response.WriteLine("")

            If Table.HasForeignKey Then
                For Each Column In CType(Table.Columns, System.Collections.ArrayList)
                    If Column.IsForeignKey Then
                        Response.WriteLine("				this.FK_" & CommonClass.GetProperName(Column.Name, False) & " = " & Column.DotNetType.FullSqlTypesEquivalent & ".Null;")
                    End If
                Next
            End If

            Response.WriteLine("")
            ' param stays null when RefreshData never ran, hence the guard before disposing it.
            Response.WriteLine("				if (this.param != null) {")
            Response.WriteLine("")
            Response.WriteLine("					this.param.Dispose();")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("")
            Response.WriteLine("			base.Dispose(disposing);")
        Else
            ' There is no disposing flag here, so the same cleanup runs on every Dispose call
            ' before base.Dispose().
            Response.WriteLine("			this.o" & CommonClass.GetAbstractClassName(Application, Source, Table, False) & " = null;")
            Response.WriteLine("")

            If Table.HasForeignKey Then
                For Each Column In CType(Table.Columns, System.Collections.ArrayList)
                    If Column.IsForeignKey Then
                        Response.WriteLine("			this.FK_" & CommonClass.GetProperName(Column.Name, False) & " = " & Column.DotNetType.FullSqlTypesEquivalent & ".Null;")
                    End If
                Next
            End If

            Response.WriteLine("")
            Response.WriteLine("			if (this.param != null) {")
            Response.WriteLine("")
            Response.WriteLine("				this.param.Dispose();")
            Response.WriteLine("			}")
            Response.WriteLine("")
            Response.WriteLine("			base.Dispose();")
        End If

        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Create a new instance of the " & CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, ClassType, True) & " class.")
        Response.WriteLine("		/// </summary>")
        ' Public parameterless constructor, as the forms designer and the page parser require. It
        ' leaves LastKnownConnectionType at None, so an Initialize call must follow before any
        ' data call.
        Response.WriteLine("		public " & CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, ClassType, False) & "() : base() {")
        Response.WriteLine("")
        Response.WriteLine("		}")
        Response.WriteLine("")

        If Type = "Web" Then
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Gets or sets the databinding behavior after the RefreshData method is called. True if DataBind has to be called after")
            Response.WriteLine("		/// RefreshData call, False if not.")
            Response.WriteLine("		/// </summary>")
            ' RefreshData reads this on each call, so changing it affects only later refreshes.
            Response.WriteLine("		public bool DoDataBindAfterRefreshData {")
            Response.WriteLine("")
            Response.WriteLine("			get {")
            Response.WriteLine("")
            Response.WriteLine("				return(this.doDataBindAfterRefreshData);")
            Response.WriteLine("			}")
            Response.WriteLine("")
            Response.WriteLine("			set {")
            Response.WriteLine("")
            Response.WriteLine("				this.doDataBindAfterRefreshData = value;")
            Response.WriteLine("			}")
            Response.WriteLine("		}")
            Response.WriteLine("")
        End If

        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the")
        Response.WriteLine("		/// SQL Server database and if you want to populate the whole table content or")
        Response.WriteLine("		/// only a subset (based on its foreign keys). The data will only be populated once")
        Response.WriteLine("		/// you have called the RefreshData method.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""connectionString"">A valid connection string to the database.</param>")

        ' The doc entries are written in the same column order as the parameters appended to the
        ' signature below.
        If Table.HasForeignKey Then
            For Each Column In CType(Table.Columns, System.Collections.ArrayList)
                If Column.IsForeignKey Then
                    Response.WriteLine("		/// <param name=""FK_" & CommonClass.GetProperName(Column.Name, False) & """>Value for this foreign key.</param>")
                End If
            Next
        End If

        ' Write rather than WriteLine keeps the signature on one line while foreign-key parameters
        ' are appended, and the WriteLine(") {") below ends it. With foreign keys A and B the
        ' result is "public void Initialize(string connectionString, <SqlType> FK_A, <SqlType>
        ' FK_B) {".
        Response.Write("		public void Initialize(string connectionString")

        If Table.HasForeignKey Then
            For Each Column In CType(Table.Columns, System.Collections.ArrayList)
                If Column.IsForeignKey Then
                    Response.Write(", " & Column.DotNetType.FullSqlTypesEquivalent & " FK_" & CommonClass.GetProperName(Column.Name, False))
                End If
            Next
        End If

        Response.WriteLine(") {")
        Response.WriteLine("")
        ' Null is rejected, but an empty string is stored as given. The debug block below treats
        ' empty as a request to look for a configured string.
        Response.WriteLine("			if (connectionString == null) {")
        Response.WriteLine("")
        Response.WriteLine("				throw new ArgumentNullException(""connectionString"", ""connectionString can be an empty string but can not be null."");")
        Response.WriteLine("			}")
        Response.WriteLine("")
        Response.WriteLine("			this.connectionString = connectionString;")
        ' Overwrites any earlier kind, so a second Initialize call switches later refreshes to
        ' this connection. A record object already created by RefreshCurrentRecord keeps the
        ' connection it was built with.
        Response.WriteLine("			this.LastKnownConnectionType = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString;")
        Response.WriteLine("")
        Response.WriteLine("#if OLYMARS_DEBUG")
        ' The check runs when the debug-check app setting is absent or exactly "True". Any other
        ' value, such as "False" or "true", skips it, because the comparison is case-sensitive
        ' string equality.
        Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
        Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
        Response.WriteLine("")
        ' Works on a copy, so the stored connectionString keeps the empty value and only this
        ' check uses the fallback string.
        Response.WriteLine("				string DebugConnectionString = connectionString;")
        Response.WriteLine("")
        ' An empty string falls back first to the configuration-file string and then to the
        ' registry string exposed by the data classes' Information type. The check is skipped only
        ' if both are empty.
        Response.WriteLine("				if (DebugConnectionString.Length == 0) {")
        Response.WriteLine("")
        Response.WriteLine("					DebugConnectionString = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromConfigurationFile;")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				if (DebugConnectionString.Length == 0) {")
        Response.WriteLine("")
        Response.WriteLine("					DebugConnectionString = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromRegistry;")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				if (DebugConnectionString.Length != 0) {")
        Response.WriteLine("")
        ' Opens a separate connection from the resolved string just for the single revision query,
        ' then closes it.
        Response.WriteLine("					System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(DebugConnectionString);")
        Response.WriteLine("")
        Response.WriteLine("					sqlConnection.Open();")
        Response.WriteLine("")
        Response.WriteLine("					System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
        Response.WriteLine("")
        Response.WriteLine("					sqlCommand.CommandType = System.Data.CommandType.Text;")
        ' Reads the table's current schema_ver from sysobjects by name and compares it with the
        ' revision baked into the class attribute. If the table was altered after generation, for
        ' example live revision 4 against a stored 3, Initialize throws InvalidOperationException
        ' with the text from Get_OlyMarsDebug_ErrorMessage.
        Response.WriteLine("					sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & Table.Name & "'"";")
        Response.WriteLine("")
        ' ExecuteScalar returns null when no row matches the name, and unboxing that null throws.
        ' The table must therefore exist under exactly this name in the connected database.
        Response.WriteLine("					int CurrentRevision = (int)sqlCommand.ExecuteScalar();")
        Response.WriteLine("")
        Response.WriteLine("					sqlConnection.Close();")
        Response.WriteLine("")
        ' Reads the revision written at generation time from the runtime type's own attribute,
        ' without looking at base classes.
        Response.WriteLine("					int OriginalRevision = ((" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
        Response.WriteLine("					if (CurrentRevision != OriginalRevision) {")
        Response.WriteLine("")
        Response.WriteLine("						throw new System.InvalidOperationException(" & CommonClass.Get_OlyMarsDebug_ErrorMessage(Table) & ");")
        Response.WriteLine("					}")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("#endif")
        Response.WriteLine("")

        ' The foreign-key values are stored after the connection and after the debug check. A
        ' failing check therefore leaves the connection kind updated but the FK fields at their
        ' previous values.
        If Table.HasForeignKey Then
            For Each Column In CType(Table.Columns, System.Collections.ArrayList)
                If Column.IsForeignKey Then
                    Sig = CommonClass.GetProperName(Column.Name, False)
                    Response.WriteLine("			this.FK_" & Sig & " = FK_" & Sig & ";")
                End If
            Next
        End If

        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the")
        Response.WriteLine("		/// SQL Server database and if you want to populate the whole table content or")
        Response.WriteLine("		/// only a subset (based on its foreign keys). The data will only be populated once")
        Response.WriteLine("		/// you have called the RefreshData method.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""sqlConnection"">")
        Response.WriteLine("		/// A valid System.Data.SqlClient.SqlConnection object. If it is not opened, it will be")
        Response.WriteLine("		/// opened when used then closed again after the job is done.")
        Response.WriteLine("		/// </param>")

        If Table.HasForeignKey Then
            For Each Column In CType(Table.Columns, System.Collections.ArrayList)
                If Column.IsForeignKey Then
                    Response.WriteLine("		/// <param name=""FK_" & CommonClass.GetProperName(Column.Name, False) & """>Value for this foreign key.</param>")
                End If
            Next
        End If

        Response.Write("		public void Initialize(System.Data.SqlClient.SqlConnection sqlConnection")

        If Table.HasForeignKey Then
            For Each Column In CType(Table.Columns, System.Collections.ArrayList)
                If Column.IsForeignKey Then
                    Response.Write(", " & Column.DotNetType.FullSqlTypesEquivalent & " FK_" & CommonClass.GetProperName(Column.Name, False))
                End If
            Next
        End If

        Response.WriteLine(") {")
        Response.WriteLine("")
        Response.WriteLine("			if (sqlConnection == null) {")
        Response.WriteLine("")
        Response.WriteLine("				throw new ArgumentNullException(""sqlConnection"", ""Invalid connection!"");")
        Response.WriteLine("			}")
        Response.WriteLine("")
        ' Keeps the caller's connection object itself; the class never disposes it.
        Response.WriteLine("			this.sqlConnection = sqlConnection;")
        Response.WriteLine("			this.LastKnownConnectionType = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection;")
        Response.WriteLine("")
        Response.WriteLine("#if OLYMARS_DEBUG")
        Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
        Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
        Response.WriteLine("")
        ' The connection is opened only if it was Closed, and closed only if this block opened it,
        ' so a connection the caller already had open stays open.
        Response.WriteLine("				bool NotAlreadyOpened = false;")
        Response.WriteLine("				if (sqlConnection.State == System.Data.ConnectionState.Closed) {")
        Response.WriteLine("")
        Response.WriteLine("					NotAlreadyOpened = true;")
        Response.WriteLine("					sqlConnection.Open();")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
        Response.WriteLine("")
        Response.WriteLine("				sqlCommand.CommandType = System.Data.CommandType.Text;")
        Response.WriteLine("				sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & Table.Name & "'"";")
        Response.WriteLine("")
        Response.WriteLine("				int CurrentRevision = (int)sqlCommand.ExecuteScalar();")
        Response.WriteLine("")
        Response.WriteLine("				if (NotAlreadyOpened) {")
        Response.WriteLine("")
        Response.WriteLine("					sqlConnection.Close();")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				int OriginalRevision = ((" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
        Response.WriteLine("				if (CurrentRevision != OriginalRevision) {")
        Response.WriteLine("")
        Response.WriteLine("					throw new System.InvalidOperationException(" & CommonClass.Get_OlyMarsDebug_ErrorMessage(Table) & ");")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("#endif")
        Response.WriteLine("")

        If Table.HasForeignKey Then
            For Each Column In CType(Table.Columns, System.Collections.ArrayList)
                If Column.IsForeignKey Then
                    Sig = CommonClass.GetProperName(Column.Name, False)
                    Response.WriteLine("			this.FK_" & Sig & " = FK_" & Sig & ";")
                End If
            Next
        End If

        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Load or reloads all the table content. In order to successfully call this method,")
        Response.WriteLine("		/// you need to call first the Initialize method.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		public void RefreshData() {")
        Response.WriteLine("")

        ' Every parameterless and paging overload forwards to the core three-argument overload.
        ' Checked lists pass an empty key array, so no boxes are checked; the other controls pass
        ' the key type's Null, so nothing is pre-selected. A key whose SqlTypes form is
        ' System.Object gets null instead. The values -1, -1 are the startRecord and maxRecords
        ' used for whole-table loads.
        If ClassType = WindowsWebObject.WinCheckedListBox Or ClassType = WindowsWebObject.WebCheckBoxList Then
            If Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent = "System.Object" Then
                Response.WriteLine("			this.RefreshData(null, -1, -1);")
            Else
                Response.WriteLine("			this.RefreshData(new " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[0], -1, -1);")
            End If
        Else
            If Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent = "System.Object" Then
                Response.WriteLine("			this.RefreshData(null, -1, -1);")
            Else
                Response.WriteLine("			this.RefreshData(" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & ".Null, -1, -1);")
            End If
        End If

        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Load or reloads a subset of the table content. In order to successfully call this method, you need to call first")
        Response.WriteLine("		/// the Initialize method.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""startRecord"">The zero-based record number to start with.</param>")
        Response.WriteLine("		/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")
        Response.WriteLine("		public void RefreshData(int startRecord, int maxRecords) {")
        Response.WriteLine("")

        ' Same dispatch as the parameterless overload, but the caller's paging values pass through
        ' unchanged.
        If ClassType = WindowsWebObject.WinCheckedListBox Or ClassType = WindowsWebObject.WebCheckBoxList Then
            If Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent = "System.Object" Then
                Response.WriteLine("			this.RefreshData(null, startRecord, maxRecords);")
            Else
                Response.WriteLine("			this.RefreshData(new " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[0], startRecord, maxRecords);")
            End If
        Else
            If Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent = "System.Object" Then
                Response.WriteLine("			this.RefreshData(null, startRecord, maxRecords);")
            Else
                Response.WriteLine("			this.RefreshData(" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & ".Null, startRecord, maxRecords);")
            End If
        End If

        Response.WriteLine("		}")
        Response.WriteLine("")

        ' The ArrayList overloads exist only for checked lists. They accept keys in either the
        ' SqlTypes or the common form and convert them to a typed array before calling the core
        ' overload.
        If ClassType = WindowsWebObject.WinCheckedListBox Or ClassType = WindowsWebObject.WebCheckBoxList Then
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Load or reloads all the table content. You can specify which records you want to be checked by default.")
            Response.WriteLine("		/// In order to successfully call this method, you need to call first the Initialize method.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""ArrayOf_PK_" & PrimaryKeyName & """>Primary keys of the records you want to be checked by default.</param>")

            Response.WriteLine("		public void RefreshData(System.Collections.ArrayList ArrayOf_PK_" & PrimaryKeyName & ") {")
            Response.WriteLine("")
            Response.WriteLine("			this.RefreshData(ArrayOf_PK_" & PrimaryKeyName & ", -1, -1);")
            Response.WriteLine("		}")
            Response.WriteLine("")
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Load or reloads a subset of the table content. You can specify which record you want to be checked by default.")
            Response.WriteLine("		/// In order to successfully call this method, you need to call first the Initialize method.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""ArrayOf_PK_" & PrimaryKeyName & """>Primary keys of the records you want to be checked by default.</param>")
            Response.WriteLine("		/// <param name=""startRecord"">The zero-based record number to start with.</param>")
            Response.WriteLine("		/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")
            Response.WriteLine("		public void RefreshData(System.Collections.ArrayList ArrayOf_PK_" & PrimaryKeyName & ", int startRecord, int maxRecords) {")
            Response.WriteLine("")
            ' The list is copied into a typed array. SqlTypes items are stored as they are, and
            ' common-type items convert on assignment, so {5, SqlInt32(9)} becomes {SqlInt32(5),
            ' SqlInt32(9)} for an Int32 key. Any other element type throws
            ' InvalidOperationException. A null or empty list instead calls
            ' RefreshData(startRecord, maxRecords), which passes an empty typed array.
            Response.WriteLine("			if (ArrayOf_PK_" & PrimaryKeyName & " != null && ArrayOf_PK_" & PrimaryKeyName & ".Count > 0) {")
            Response.WriteLine("")
            Response.WriteLine("				" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[] typedArray = new " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[ArrayOf_PK_" & PrimaryKeyName & ".Count];")
            Response.WriteLine("				int index = 0;")
            Response.WriteLine("				foreach(object item in ArrayOf_PK_" & PrimaryKeyName & ") {")
            Response.WriteLine("")
            Response.WriteLine("					if (item is " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & ") {")
            Response.WriteLine("")
            Response.WriteLine("						typedArray[index] = (" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & ")item;")
            Response.WriteLine("						index++;")
            Response.WriteLine("					}")
            Response.WriteLine("					else if (item is " & Table.PrimaryKeys(0).DotNetType.FullCommonTypeSystemEquivalent & ") {")
            Response.WriteLine("")
            Response.WriteLine("						typedArray[index] = (" & Table.PrimaryKeys(0).DotNetType.FullCommonTypeSystemEquivalent & ")item;")
            Response.WriteLine("						index++;")
            Response.WriteLine("					}")
            Response.WriteLine("					else {")
            Response.WriteLine("")
            Response.WriteLine("						throw new InvalidOperationException(""ArrayOf_PK_" & PrimaryKeyName & " does not contain ONLY " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " or " & Table.PrimaryKeys(0).DotNetType.FullCommonTypeSystemEquivalent & " elements."");")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("				this.RefreshData(typedArray, startRecord, maxRecords);")
            Response.WriteLine("			}")
            Response.WriteLine("			else {")
            Response.WriteLine("")
            Response.WriteLine("				this.RefreshData(startRecord, maxRecords);")
            Response.WriteLine("			}")
            Response.WriteLine("		}")
            Response.WriteLine("")

        End If

        If ClassType = WindowsWebObject.WinCheckedListBox Or ClassType = WindowsWebObject.WebCheckBoxList Then
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Load or reloads all the table content. You can specify which records you want to be checked by default.")
            Response.WriteLine("		/// In order to successfully call this method, you need to call first the Initialize method.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""ArrayOf_PK_" & PrimaryKeyName & """>Primary keys of the records you want to be checked by default.</param>")
        Else
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Load or reloads all the table content. You can specify which record you want to be selected by default.")
            Response.WriteLine("		/// In order to successfully call this method, you need to call first the Initialize method.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""PK_" & PrimaryKeyName & """>Primary key of the record you want to be selected by default.</param>")
        End If

        ' Checked lists take an array of keys to check, the other controls a single key to select;
        ' both forward with -1, -1 to the core overload written next.
        If ClassType = WindowsWebObject.WinCheckedListBox Or ClassType = WindowsWebObject.WebCheckBoxList Then
            Response.WriteLine("		public void RefreshData(" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[] ArrayOf_PK_" & PrimaryKeyName & ") {")
            Response.WriteLine("")
            Response.WriteLine("			this.RefreshData(ArrayOf_PK_" & PrimaryKeyName & ", -1, -1);")
        Else
            Response.WriteLine("		public void RefreshData(" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " PK_" & PrimaryKeyName & ") {")
            Response.WriteLine("")
            Response.WriteLine("			this.RefreshData(PK_" & PrimaryKeyName & ", -1, -1);")
        End If

        Response.WriteLine("		}")
        Response.WriteLine("")

        If ClassType = WindowsWebObject.WinCheckedListBox Or ClassType = WindowsWebObject.WebCheckBoxList Then
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Load or reloads all the table content. You can specify which records you want to be checked by default.")
            Response.WriteLine("		/// In order to successfully call this method, you need to call first the Initialize method.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""ArrayOf_PK_" & PrimaryKeyName & """>Primary keys of the records you want to be checked by default.</param>")
        Else
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Load or reloads a subset of the table content. You can specify which record you want to be selected")
            Response.WriteLine("		/// by default. In order to successfully call this method, you need to call first the Initialize method.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""PK_" & PrimaryKeyName & """>Primary key of the record you want to be selected by default.</param>")
        End If

        Response.WriteLine("		/// <param name=""startRecord"">The zero-based record number to start with.</param>")
        Response.WriteLine("		/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")

        ' Core overload: every other RefreshData ends here. Its parameter is PK_ or ArrayOf_PK_
        ' under the same ClassType test the body uses below, so the two tests must stay identical.
        If ClassType = WindowsWebObject.WinCheckedListBox Or ClassType = WindowsWebObject.WebCheckBoxList Then
            Response.WriteLine("		public void RefreshData(" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[] ArrayOf_PK_" & PrimaryKeyName & ", int startRecord, int maxRecords) {")
        Else
            Response.WriteLine("		public void RefreshData(" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " PK_" & PrimaryKeyName & ", int startRecord, int maxRecords) {")
        End If
        Response.WriteLine("")

        If ClassType = WindowsWebObject.WinListBox Then
            ' Only the Windows ListBox validates up front. A default key cannot be selected when
            ' SelectionMode is None, and an uninitialized control throws before any parameter
            ' object is created. The other controls reach the switch below, whose default branch
            ' throws for an uninitialized control.
            Response.WriteLine("			if (!PK_" & PrimaryKeyName & ".IsNull && this.SelectionMode == System.Windows.Forms.SelectionMode.None) {")
            Response.WriteLine("")
            Response.WriteLine("				throw new ArgumentException(""You cannot supply a value to this parameter when SelectionMode property is set to None."", ""PK_" & PrimaryKeyName & """);")
            Response.WriteLine("			}")
            Response.WriteLine("")
            Response.WriteLine("			if (this.LastKnownConnectionType == " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.None) {")
            Response.WriteLine("")
            Response.WriteLine("				throw new InvalidOperationException(""You must call the 'Initialize' method before calling this method."");")
            Response.WriteLine("			}")
            Response.WriteLine("")
        End If

        ' A new parameter object is created on each call and becomes the one SP_Parameter returns.
        ' The switch then gives it the connection from whichever Initialize overload ran last.
        Response.WriteLine("			this.param = new Params." & DataClassesStoredProcedureName & "(true);")
        Response.WriteLine("")
        Response.WriteLine("			switch (this.LastKnownConnectionType) {")
        Response.WriteLine("")
        Response.WriteLine(" 				case " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString:")
        Response.WriteLine("					this.param.SetUpConnection(this.connectionString);")
        Response.WriteLine("					break;")
        Response.WriteLine("")
        Response.WriteLine(" 				case " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection:")
        Response.WriteLine("					this.param.SetUpConnection(this.sqlConnection);")
        Response.WriteLine("					break;")
        Response.WriteLine("")
        Response.WriteLine("				default:")
        ' Reached only while LastKnownConnectionType is still None, that is, before any Initialize
        ' call.
        Response.WriteLine("					throw new InvalidOperationException(""This control has not been initialized. You must call the Initialize method before calling this method."");")
        Response.WriteLine("			}")
        Response.WriteLine("")

        If Table.HasForeignKey Then
            For Each Column In CType(Table.Columns, System.Collections.ArrayList)
                If Column.IsForeignKey Then
                    Sig = CommonClass.GetProperName(Column.Name, False)
                    ' Each foreign-key field is copied into the parameter GetParameterName names
                    ' for that column. Fields left Null by Initialize and supplied values give the
                    ' whole-table or subset choice described in the Initialize summary.
                    Response.WriteLine("			this.param." & CommonClass.GetParameterName(Column) & " = this.FK_" & Sig & ";")
                End If
            Next
        End If

        Response.WriteLine("")
        ' DS starts null and is filled by reference by Execute, which is why it is passed with
        ' ref.
        Response.WriteLine("			System.Data.DataSet DS = null;")
        Response.WriteLine("			")
        Response.WriteLine("			SPs." & DataClassesStoredProcedureName & " SP = new SPs." & DataClassesStoredProcedureName & "(false);")
        Response.WriteLine("")
        ' Execute receives the paging values unchanged and reports success as a bool. The false
        ' branch at the end of this method handles failure.
        Response.WriteLine("			if (SP.Execute(ref this.param, ref DS, startRecord, maxRecords)) {")
        Response.WriteLine("")

        If Type = "Windows" Then
            ' BeginUpdate and the matching EndUpdate below bracket the whole rebinding and
            ' default-selection work, so the Windows list repaints once.
            Response.WriteLine("				this.BeginUpdate();")
            Response.WriteLine("				this.bindingInProgress = true;")
        End If

        ' The view comes from the DataSet table named after the data-class procedure name, so the
        ' data classes must name the resultset table that way.
        Response.WriteLine("				this.DataSource = DS.Tables[""" & DataClassesStoredProcedureName & """].DefaultView;")

        If Type = "Windows" Then
            ' Value and display columns are the Column_ID1 and Column_Display names from the
            ' procedure's generated resultset field list. SetRecordsCheckState looks keys up by
            ' the same Column_ID1 name.
            Response.WriteLine("				this.ValueMember = SPs." & DataClassesStoredProcedureName & ".Resultset1.Fields.Column_ID1.ColumnName;")
            Response.WriteLine("				this.DisplayMember = SPs." & DataClassesStoredProcedureName & ".Resultset1.Fields.Column_Display.ColumnName;")
            Response.WriteLine("				this.bindingInProgress = false;")
        Else
            Response.WriteLine("				this.DataValueField = SPs." & DataClassesStoredProcedureName & ".Resultset1.Fields.Column_ID1.ColumnName;")
            Response.WriteLine("				this.DataTextField = SPs." & DataClassesStoredProcedureName & ".Resultset1.Fields.Column_Display.ColumnName;")
            ' Web list controls create their ListItems during DataBind. With the flag on, the
            ' default-selection code below finds the new items; with it off, FindByValue searches
            ' the items as they were before.
            Response.WriteLine("				if (this.doDataBindAfterRefreshData) {")
            Response.WriteLine("")
            Response.WriteLine("					this.DataBind();")
            Response.WriteLine("				}")
        End If

        Response.WriteLine("")

        If ClassType = WindowsWebObject.WinCheckedListBox Or ClassType = WindowsWebObject.WebCheckBoxList Then
            If Type = "Windows" Then
                Response.WriteLine("				System.Data.DataView dataView = DS.Tables[""" & DataClassesStoredProcedureName & """].DefaultView;")
                Response.WriteLine("")
                ' Supplied keys are checked through the typed SetRecordsCheckState. A null or
                ' empty array raises the selection-changed notification directly instead.
                Response.WriteLine("				if (ArrayOf_PK_" & PrimaryKeyName & " != null && ArrayOf_PK_" & PrimaryKeyName & ".Length > 0) {")
                Response.WriteLine("")
                Response.WriteLine("					this.SetRecordsCheckState(ArrayOf_PK_" & PrimaryKeyName & ", System.Windows.Forms.CheckState.Checked);")
                Response.WriteLine("				}")
                Response.WriteLine("				else {")
                Response.WriteLine("")
                Response.WriteLine("					base.OnSelectedIndexChanged(EventArgs.Empty);")
                Response.WriteLine("				}")
            Else
                ' The web path calls the typed SetRecordsChecked, which clears all selections
                ' first. An empty array therefore leaves every box unchecked, and only a null
                ' array skips the call.
                Response.WriteLine("				if (ArrayOf_PK_" & PrimaryKeyName & " != null) {")
                Response.WriteLine("")
                Response.WriteLine("					this.SetRecordsChecked(ArrayOf_PK_" & PrimaryKeyName & ", true);")
                Response.WriteLine("				}")
            End If
        Else
            ' A Null key means no default selection; any other key is applied to the freshly bound
            ' list.
            Response.WriteLine("				if (!PK_" & PrimaryKeyName & ".IsNull) {")
            Response.WriteLine("")

            If Type = "Windows" Then
                ' Windows selects by value through SelectedValue, matched against the ValueMember
                ' column set above.
                Response.WriteLine("					this.SelectedValue = PK_" & PrimaryKeyName & ".Value;")
            Else
                ' Web selects by string: the key's Value.ToString() must equal a ListItem value,
                ' so key 42 matches "42". A key with no matching item leaves the selection
                ' untouched.
                Response.WriteLine("					System.Web.UI.WebControls.ListItem listItem = this.Items.FindByValue(PK_" & PrimaryKeyName & ".Value.ToString());")
                Response.WriteLine("					if (listItem != null) {")
                Response.WriteLine("")
                Response.WriteLine("						listItem.Selected = true;")
                Response.WriteLine("					}")
            End If

            Response.WriteLine("				}")

            If Type = "Windows" Then
                Response.WriteLine("				else {")
                Response.WriteLine("")
                ' With no default key, the Windows control still raises SelectedIndexChanged after
                ' the reload, so listeners hear of the new list.
                Response.WriteLine("					base.OnSelectedIndexChanged(EventArgs.Empty);")
                Response.WriteLine("				}")
            End If
            Response.WriteLine("")
        End If

        If Type = "Windows" Then
            ' EndUpdate closes the bracket opened before binding, and the list repaints once with
            ' its new items and default state.
            Response.WriteLine("				this.EndUpdate();")
            Response.WriteLine("				SP.Dispose();")
        End If

        Response.WriteLine("			}")
        Response.WriteLine("			else {")
        Response.WriteLine("")
        Response.WriteLine("				SP.Dispose();")
        ' The exception carries this call's parameter object. Its second argument names the
        ' generated class and its base as "Class : Base", and its third names the failing method.
        Response.WriteLine("				throw new " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".CustomException(this.param, """ & CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, ClassType, False) & " : " & BaseClassPath & """, ""RefreshData"");")
        Response.WriteLine("			}")
        Response.WriteLine("")
        Response.WriteLine("		}")

        If ClassType = WindowsWebObject.WinCheckedListBox Then
            Response.WriteLine("")
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Sets all records to a given System.Windows.Forms.CheckState value.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""value"">One of the System.Windows.Forms.CheckState values.</param>")
            ' Sets every item by index, and unlike SetRecordsCheckState it leaves
            ' internalItemCheckStateUpdateInProgress false.
            Response.WriteLine("		public void SetAllRecordsCheckState(System.Windows.Forms.CheckState value) {")
            Response.WriteLine("")
            Response.WriteLine("			for (int index=0; index < this.Items.Count; index++) {")
            Response.WriteLine("			")
            Response.WriteLine("				this.SetItemCheckState(index, value);")
            Response.WriteLine("			}")
            Response.WriteLine("		}")
            Response.WriteLine("		")
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Sets the supplied collection records to a System.Windows.Forms.CheckState value.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""ArrayOf_PK_" & PrimaryKeyName & """>Primary keys of the records to set the check state for.</param>")
            Response.WriteLine("		/// <param name=""value"">One of the System.Windows.Forms.CheckState values.</param>")
            Response.WriteLine("		public void SetRecordsCheckState(System.Collections.ArrayList ArrayOf_PK_" & PrimaryKeyName & ", System.Windows.Forms.CheckState value) {")
            Response.WriteLine("		")
            ' Same conversion rules as the ArrayList RefreshData overload. A null or empty list
            ' does nothing here.
            Response.WriteLine("			if (ArrayOf_PK_" & PrimaryKeyName & " != null && ArrayOf_PK_" & PrimaryKeyName & ".Count > 0) {")
            Response.WriteLine("")
            Response.WriteLine("				" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[] typedArray = new " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[ArrayOf_PK_" & PrimaryKeyName & ".Count];")
            Response.WriteLine("				int index = 0;")
            Response.WriteLine("				foreach(object item in ArrayOf_PK_" & PrimaryKeyName & ") {")
            Response.WriteLine("")
            Response.WriteLine("					if (item is " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & ") {")
            Response.WriteLine("")
            Response.WriteLine("						typedArray[index] = (" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & ")item;")
            Response.WriteLine("						index++;")
            Response.WriteLine("					}")
            Response.WriteLine("					else if (item is " & Table.PrimaryKeys(0).DotNetType.FullCommonTypeSystemEquivalent & ") {")
            Response.WriteLine("")
            Response.WriteLine("						typedArray[index] = (" & Table.PrimaryKeys(0).DotNetType.FullCommonTypeSystemEquivalent & ")item;")
            Response.WriteLine("						index++;")
            Response.WriteLine("					}")
            Response.WriteLine("					else {")
            Response.WriteLine("")
            Response.WriteLine("						throw new InvalidOperationException(""ArrayOf_PK_" & PrimaryKeyName & " does not contain ONLY " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " or " & Table.PrimaryKeys(0).DotNetType.FullCommonTypeSystemEquivalent & " elements."");")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("				this.SetRecordsCheckState(typedArray, value);")
            Response.WriteLine("			}")
            Response.WriteLine("		}")
            Response.WriteLine("		")
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Sets the supplied collection records to a System.Windows.Forms.CheckState value.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""ArrayOf_PK_" & PrimaryKeyName & """>Primary keys of the records to set the check state for.</param>")
            Response.WriteLine("		/// <param name=""value"">One of the System.Windows.Forms.CheckState values.</param>")
            Response.WriteLine("		public void SetRecordsCheckState(" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[] ArrayOf_PK_" & PrimaryKeyName & ", System.Windows.Forms.CheckState value) {")
            Response.WriteLine("		")
            Response.WriteLine("			if (ArrayOf_PK_" & PrimaryKeyName & " != null && ArrayOf_PK_" & PrimaryKeyName & ".Length > 0) {")
            Response.WriteLine("")
            ' The found counter lets the scan stop early. The flag is raised only for the duration
            ' of the loop.
            Response.WriteLine("				int PrimaryKeysWereFound = 0;")
            Response.WriteLine("				int TotalPrimaryKeysNumber = ArrayOf_PK_" & PrimaryKeyName & ".Length;")
            Response.WriteLine("				int TotalDataRowViewsNumber = this.Items.Count;")
            Response.WriteLine("")
            Response.WriteLine("				this.internalItemCheckStateUpdateInProgress = true;")
            Response.WriteLine("")
            Response.WriteLine("				for (int Index = 0; Index < TotalDataRowViewsNumber; Index++) {")
            Response.WriteLine("")
            Response.WriteLine("					System.Data.DataRowView dataRowView = (System.Data.DataRowView)this.Items[Index];")
            ' Each row's Column_ID1 value is cast with the short common type name, which compiles
            ' because of the emitted "using System;". It is then wrapped as a SqlTypes value so
            ' that Array.IndexOf can compare it with the supplied keys through Equals.
            Response.WriteLine("					" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " CurrentPrimaryKey = new " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "((" & Table.PrimaryKeys(0).DotNetType.CommonTypeSystemEquivalent & ")dataRowView.Row[SPs." & DataClassesStoredProcedureName & ".Resultset1.Fields.Column_ID1.ColumnName]);")
            Response.WriteLine("")
            Response.WriteLine("					if (System.Array.IndexOf(ArrayOf_PK_" & PrimaryKeyName & ", CurrentPrimaryKey) != -1) {")
            Response.WriteLine("")
            Response.WriteLine("						this.SetItemCheckState(Index, value);")
            Response.WriteLine("						PrimaryKeysWereFound ++;")
            Response.WriteLine("")
            ' The loop stops once as many rows have matched as keys were supplied: with 3 keys all
            ' found by row 10 of 100, it ends there. Duplicate or unmatched keys keep the count
            ' short, and the loop then scans every row.
            Response.WriteLine("						if (TotalPrimaryKeysNumber == PrimaryKeysWereFound) {")
            Response.WriteLine("")
            Response.WriteLine("							break;")
            Response.WriteLine("						}")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("")
            Response.WriteLine("				this.internalItemCheckStateUpdateInProgress = false;")
            Response.WriteLine("			}")
            Response.WriteLine("		}")
        End If

        If ClassType = WindowsWebObject.WebCheckBoxList Then
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Sets the supplied collection records to a given selected status.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""ArrayOf_PK_" & PrimaryKeyName & """>Primary keys of the records to set the check state for.</param>")
            Response.WriteLine("		/// <param name=""value"">True if the records must be checked. Otherwise False.</param>")
            Response.WriteLine("		public void SetRecordsChecked(System.Collections.ArrayList ArrayOf_PK_" & PrimaryKeyName & ", bool value) {")
            Response.WriteLine("		")
            ' Same conversion as the Windows helper. A null or empty list returns without touching
            ' the current selection, unlike the typed overload.
            Response.WriteLine("			if (ArrayOf_PK_" & PrimaryKeyName & " != null && ArrayOf_PK_" & PrimaryKeyName & ".Count > 0) {")
            Response.WriteLine("")
            Response.WriteLine("				" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[] typedArray = new " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[ArrayOf_PK_" & PrimaryKeyName & ".Count];")
            Response.WriteLine("				int index = 0;")
            Response.WriteLine("				foreach(object item in ArrayOf_PK_" & PrimaryKeyName & ") {")
            Response.WriteLine("")
            Response.WriteLine("					if (item is " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & ") {")
            Response.WriteLine("")
            Response.WriteLine("						typedArray[index] = (" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & ")item;")
            Response.WriteLine("						index++;")
            Response.WriteLine("					}")
            Response.WriteLine("					else if (item is " & Table.PrimaryKeys(0).DotNetType.FullCommonTypeSystemEquivalent & ") {")
            Response.WriteLine("")
            Response.WriteLine("						typedArray[index] = (" & Table.PrimaryKeys(0).DotNetType.FullCommonTypeSystemEquivalent & ")item;")
            Response.WriteLine("						index++;")
            Response.WriteLine("					}")
            Response.WriteLine("					else {")
            Response.WriteLine("")
            Response.WriteLine("						throw new InvalidOperationException(""ArrayOf_PK_" & PrimaryKeyName & " does not contain ONLY " & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " or " & Table.PrimaryKeys(0).DotNetType.FullCommonTypeSystemEquivalent & " elements."");")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("				this.SetRecordsChecked(typedArray, value);")
            Response.WriteLine("			}")
            Response.WriteLine("		}")
            Response.WriteLine("")
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Sets the supplied collection records to a given selected status.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		/// <param name=""ArrayOf_PK_" & PrimaryKeyName & """>Primary keys of the records to set the check state for.</param>")
            Response.WriteLine("		/// <param name=""value"">True if the records must be checked. Otherwise False.</param>")
            Response.WriteLine("		public void SetRecordsChecked(" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & "[] ArrayOf_PK_" & PrimaryKeyName & ", bool value) {")
            Response.WriteLine("")
            ' Clears every item first, so the call replaces the selection rather than adding to
            ' it. With value false every box ends unchecked; with true, exactly the found keys
            ' stay checked. A null array still clears.
            Response.WriteLine("			this.ClearSelection();")
            Response.WriteLine("")
            Response.WriteLine("			if (ArrayOf_PK_" & PrimaryKeyName & " != null) {")
            Response.WriteLine("")
            Response.WriteLine("				foreach (" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " PK_" & PrimaryKeyName & " in ArrayOf_PK_" & PrimaryKeyName & ") {")
            Response.WriteLine("")
            ' Keys are matched through Value.ToString() against ListItem values, and unmatched
            ' keys are skipped. A Null key element makes .Value throw SqlNullValueException.
            Response.WriteLine("					System.Web.UI.WebControls.ListItem listItem = this.Items.FindByValue(PK_" & PrimaryKeyName & ".Value.ToString());")
            Response.WriteLine("					if (listItem != null) {")
            Response.WriteLine("")
            Response.WriteLine("						listItem.Selected = value;")
            Response.WriteLine("					}")
            Response.WriteLine("				}")
            Response.WriteLine("			}")
            Response.WriteLine("		}")
        End If

        Response.WriteLine("")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Loads the " & Table.Name & " abstract class for the current selected record primary key.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <returns>true if the call succeeded; false, otherwise.</returns>")
        ' Loads the abstract record for the selected key and returns Refresh's result. With no
        ' selection it resets any loaded record and returns false.
        Response.WriteLine("		public bool RefreshCurrentRecord() {")
        Response.WriteLine("")

        If ClassType = WindowsWebObject.WinListBox Then
            ' Only single selection yields one key to load, so a Windows ListBox in any other mode
            ' throws here.
            Response.WriteLine("			if (this.SelectionMode != System.Windows.Forms.SelectionMode.One) {")
            Response.WriteLine("")
            Response.WriteLine("				throw new InvalidOperationException(""SelectionMode property is not set to One. Hence, you cannot call this method."");")
            Response.WriteLine("			}")
            Response.WriteLine("")
        End If

        Response.WriteLine("			if (this.SelectedIndex == -1) {")
        Response.WriteLine("")
        ' The record object is reset rather than discarded, so the record property keeps returning
        ' the same instance.
        Response.WriteLine("				if (o" & CommonClass.GetAbstractClassName(Application, Source, Table, False) & " != null) {")
        Response.WriteLine("")
        Response.WriteLine("					o" & CommonClass.GetAbstractClassName(Application, Source, Table, False) & ".Reset();")
        Response.WriteLine("				}")
        Response.WriteLine("				return(false);")
        Response.WriteLine("			}")
        Response.WriteLine("")

        If Type = "Web" Then
            If Table.PrimaryKeys(0).DotNetType.CommonTypeSystemEquivalent = "Guid" Then
                ' Parses the selected string value with the same Guid-or-Convert choice as the web
                ' SelectedRecordID.
                Response.WriteLine("			" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " PK_" & PrimaryKeyName & " = new Guid(this.SelectedItem.Value);")
            Else
                Response.WriteLine("			" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " PK_" & PrimaryKeyName & " = Convert.To" & Table.PrimaryKeys(0).DotNetType.CommonTypeSystemEquivalent & "(this.SelectedItem.Value);")
            End If
        Else
            ' Windows unboxes SelectedValue to the common type, which then converts to the
            ' SqlTypes local.
            Response.WriteLine("			" & Table.PrimaryKeys(0).DotNetType.FullSqlTypesEquivalent & " PK_" & PrimaryKeyName & " = (" & Table.PrimaryKeys(0).DotNetType.FullCommonTypeSystemEquivalent & ")this.SelectedValue;")
        End If

        Response.WriteLine("")
        ' The record object is created lazily on the first call, using whichever connection
        ' Initialize last recorded. Later calls reuse it, so a later Initialize with another
        ' connection does not change the connection this object uses.
        Response.WriteLine("			if (this.o" & CommonClass.GetAbstractClassName(Application, Source, Table, False) & " == null) {")
        Response.WriteLine("")
        Response.WriteLine("				switch (this.LastKnownConnectionType) {")
        Response.WriteLine("")
        Response.WriteLine("					case " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString:")
        Response.WriteLine("							this.o" & CommonClass.GetAbstractClassName(Application, Source, Table, False) & " = new " & CommonClass.GetAbstractClassName(Application, Source, Table, True) & "(this.connectionString);")
        Response.WriteLine("						break;")
        Response.WriteLine("")
        Response.WriteLine("					case " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection:")
        Response.WriteLine("							this.o" & CommonClass.GetAbstractClassName(Application, Source, Table, False) & " = new " & CommonClass.GetAbstractClassName(Application, Source, Table, True) & "(this.sqlConnection);")
        Response.WriteLine("						break;")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("")
        ' The record object's Refresh result for this key becomes the method's success flag.
        Response.WriteLine("			return(this.o" & CommonClass.GetAbstractClassName(Application, Source, Table, False) & ".Refresh(PK_" & PrimaryKeyName & "));")

        Response.WriteLine("		}")
        ' These two closing braces end the class and the namespace opened earlier.
        Response.WriteLine("	}")
        Response.WriteLine("}")
    End Sub
End Class
