' Generates, through Response, the C# source of a sealed Windows Forms data grid class bound to
' one database table. The text is written top to bottom: fields, read-only properties,
' CommitChanges, a Dispose override, a constructor, two Initialize overloads and two RefreshData
' overloads. The generated class expects a call order: Initialize stores either a connection
' string or a SqlConnection, plus one filter value per foreign-key column, and records which
' connection kind was given. RefreshData then builds the table's data adapter from that stored
' state, fills a DataSet, sets column captions and binds the table's default view as DataSource.
' CommitChanges pushes grid edits back through the adapter created by the most recent refresh.
Imports BuiltInGroupsExtension

Partial Public Class Group3

	''' <summary>
	''' Every WriteLine appends to Response, so members appear in the generated file in exactly this
	''' order. Foreign-key columns are visited by several separate loops over Table.Columns, each
	''' using the same IsForeignKey test and the same GetProperName call. That keeps the names in
	''' step: a foreign-key column whose proper name is X yields field FK_X, parameter FK_X, the
	''' assignment this.FK_X = FK_X and the adapter argument this.FK_X.
	''' </summary>
	Private Sub CreateWinDataGrid(Table As Olymars.SqlDbScan.Table)

		' Called before anything else is written, so whatever it emits comes ahead of the using
		' directive.
		CommonClass.CSComment(Application, Response, Source, 1, DynamicParameters_Language.ToString, DynamicParameters_DeveloperAlias)

		' The grid kind drives the base class path, the class name and the toolbox bitmap name;
		' ToString on this value gives "WinDataGrid", so the bitmap resource is WinDataGrid.bmp.
		Const WindowsWebType As CommonClass.WindowsWebObject = CommonClass.WindowsWebObject.WinDataGrid

		' Namespace suffix for the class: if the configured Windows namespace is N, the class is
		' placed in N.DataGrids.
		Const extensions As String = "DataGrids"
		' Because this constant is "Windows", every If ParentVersion = "Windows" block below is
		' emitted. Those blocks hold the bindingInProgress field, its property and the Dispose
		' override. RefreshData writes bindingInProgress with no such test, so the field and
		' RefreshData must keep being emitted together.
		Const ParentVersion As String = "Windows"

		Dim TableName As String = CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False)
		Dim Procedure As Olymars.SqlDbScan.StoredProcedure = Application.StoredProcedures(TableName)
		Dim procName As String = CommonClass.GetDataClassStoredProcedureName(Application, Source, Procedure, False)
		Dim tableProperName As String = CommonClass.GetProperName(Table.Name, False)

		Dim properName As String
		Dim columns As Olymars.SqlDbScan.Column
		Dim namespaceName As String = CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName")

		namespaceName = namespaceName + "." + extensions
		' The generated class derives from this path, and its constructor and Dispose call into
		' that base through base() and base.Dispose.
		Dim baseClass As String = CommonClass.GetBaseClassPath(WindowsWebType, True)

		Response.WriteLine("using System;")
		Response.WriteLine("")
		Response.WriteLine("namespace " + namespaceName + " {")
		Response.WriteLine("")
		Response.WriteLine("	/// <summary>")
		Response.WriteLine("	/// This class is based on a System.Windows.Forms.DataGrid class and was built to display the '" & Table.Name & "' table content.")
		Response.WriteLine("	/// </summary>")
		Response.WriteLine("#if OLYMARS_ATTRIBUTE || OLYMARS_DEBUG")
		' The attribute records the developer alias, a UTC generation stamp, the table name and
		' Table.Version. Under the debug symbol, Initialize reads SqlObjectDependancyRevision back
		' by reflection. The debug check is compiled under one of the two symbols that also guard
		' this attribute, so whenever the check exists the attribute exists for it to read.
		Response.WriteLine("	[" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformation(DeveloperName=""" & DynamicParameters_DeveloperAlias & """, GeneratedOn=""" & Date.UtcNow.ToString("yyyy/MM/dd HH:mm:ss") & """, SqlObjectDependancyName=""" & Table.Name & """, SqlObjectDependancyRevision=" & CStr(Table.Version) & ")]")
		Response.WriteLine("#endif")
		Response.WriteLine("	[System.Drawing.ToolboxBitmap(typeof(" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebType, False) & "), """ & WindowsWebType.ToString & ".bmp"")]")
		' The class is sealed, so this.GetType() in the debug check always returns this class, and
		' GetCustomAttribute with inherit false finds the attribute emitted just above.
		Response.WriteLine("	public sealed class " & CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebType, False) & " : " & baseClass & " {")
		Response.WriteLine("")
		Response.WriteLine("			private System.Data.DataSet dataSet = null;")
		' Assigned only in RefreshData. The SqlDataAdapter property returns null until the first
		' refresh, and CommitChanges needs a prior RefreshData to have something to update
		' through.
		Response.WriteLine("		private " & CommonClass.GetSqlDataAdapterClassName(Application, Source, Table, True) & " sqlDataAdapter = null;")
		' One field per foreign-key column, typed as the column's SqlTypes equivalent and starting
		' at that type's Null. Initialize overwrites these values, and RefreshData passes them to
		' the adapter constructor in column order.
		For Each columns In Table.Columns
			If columns.IsForeignKey Then
				properName = CommonClass.GetProperName(columns.Name, False)
				Response.WriteLine("		private " & columns.DotNetType.FullSqlTypesEquivalent & " FK_" & properName & " = " & columns.DotNetType.FullSqlTypesEquivalent & ".Null;")
			End If
		Next

		If ParentVersion = "Windows" Then
			' True only while RefreshData assigns DataSource; callers read it through
			' BindingInProgress.
			Response.WriteLine("		private bool bindingInProgress = false;")
		End If

		Response.WriteLine("		private string connectionString;")
		Response.WriteLine("		private System.Data.SqlClient.SqlConnection sqlConnection;")
		' Starts at None, and RefreshData refuses to run while it is None. The ConnectionString
		' and SqlConnection getters throw unless it holds their own kind, so only the connection
		' given in the last Initialize call can be read back.
		Response.WriteLine("		private " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType LastKnownConnectionType = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.None;")
		Response.WriteLine("")

		If ParentVersion = "Windows" Then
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
		End If

		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Returns the System.Data.SqlClient.SqlDataAdapter used to build the System.Data.DataSet that was used to fill this System.Windows.Forms.DataGrid.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		public " & CommonClass.GetSqlDataAdapterClassName(Application, Source, Table, True) & " SqlDataAdapter {")
		Response.WriteLine("")
		Response.WriteLine("			get {")
		Response.WriteLine("")
		Response.WriteLine("				return(this.sqlDataAdapter);")
		Response.WriteLine("			}")
		Response.WriteLine("		}")
		Response.WriteLine("")
		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Returns the current type of connection that is going or has been used")
		Response.WriteLine("		/// against the Sql Server database. It can be: ConnectionString or SqlConnection.")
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
		Response.WriteLine("		/// Commit all the changes that have been made in this System.Windows.Forms.DataGrid.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		public void CommitChanges() {")
		Response.WriteLine("")
		' The DataSet table name passed here is the SQL table name, the same name RefreshData uses
		' when setting captions and binding, so Update works on the table the grid shows.
		Response.WriteLine("			this.sqlDataAdapter.SqlDataAdapter.Update(this.dataSet, """ & Table.Name & """);")
		Response.WriteLine("		}")
		Response.WriteLine("")
		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Returns the System.Data.DataSet used to fill this System.Windows.Forms.DataGrid.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		public System.Data.DataSet DataSet {")
		Response.WriteLine("")
		Response.WriteLine("			get {")
		Response.WriteLine("")
		Response.WriteLine("				return(this.dataSet);")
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
		' Returns a value only after the string overload of Initialize. After the SqlConnection
		' overload it throws, even if an earlier call had stored a string.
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
		Response.WriteLine("		/// Releases this System.Windows.Forms.DataGrid.")
		Response.WriteLine("		/// </summary>")
		If ParentVersion = "Windows" Then
			' When disposing is true, drops the adapter reference and resets every foreign-key
			' field to Null. base.Dispose is called whether disposing is true or false.
			Response.WriteLine("		protected override void Dispose(bool disposing) {")
			Response.WriteLine("")
			Response.WriteLine("			if (disposing) {")
			Response.WriteLine("")
			Response.WriteLine("				if (this.sqlDataAdapter != null) {")
			Response.WriteLine("")
			Response.WriteLine("					this.sqlDataAdapter = null;")
			Response.WriteLine("				}")
			' Walks Table.ForeignKeys instead of filtering Table.Columns, and each element is read
			' as a Column because of how the loop variable is typed.
			For Each columns In Table.ForeignKeys
				properName = CommonClass.GetProperName(columns.Name, False)
				Response.WriteLine("				this.FK_" & properName & " = " & columns.DotNetType.FullSqlTypesEquivalent & ".Null;")
			Next
			Response.WriteLine("			}")
			Response.WriteLine("")
			Response.WriteLine("			base.Dispose(disposing);")
			Response.WriteLine("		}")
		End If
		Response.WriteLine("")
		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Initializes a new instance of the " & CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebType, True) & " class.")
		Response.WriteLine("		/// </summary>")
		' Leaves the connection kind at None, so an Initialize call must come before the first
		' RefreshData.
		Response.WriteLine("		public " & CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebType, False) & "() : base() {")
		Response.WriteLine("")
		Response.WriteLine("		}")
		Response.WriteLine("")
		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database and if you want to populate the whole table content")
		' The extra summary sentence is written only when the table has foreign keys, since only
		' then do the overloads take FK_ parameters.
		If Table.HasForeignKey Then
			Response.WriteLine("		/// or only a subset (based on its foreign keys).")
		End If
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		/// <param name=""connectionString"">A valid connection string to the database.</param>")
		For Each columns In Table.Columns
			If columns.IsForeignKey Then
				properName = CommonClass.GetProperName(columns.Name, False)
				Response.WriteLine("		/// <param name=""FK_" & properName & """>Value for this foreign key.</param>")
			End If
		Next
		' Write rather than WriteLine keeps the whole signature on one line. For foreign-key
		' columns A and B it yields Initialize(string connectionString, TA FK_A, TB FK_B), where
		' TA and TB are the columns' SqlTypes names; the closing parenthesis is added after the
		' loop.
		Response.Write("		public void Initialize(string connectionString")
		For Each columns In Table.Columns
			If columns.IsForeignKey Then
				properName = CommonClass.GetProperName(columns.Name, False)
				Response.Write(", " & columns.DotNetType.FullSqlTypesEquivalent & " FK_" & properName)
			End If
		Next
		Response.WriteLine(") {")
		Response.WriteLine("")
		' Null is rejected but an empty string is accepted. In debug builds an empty string falls
		' back to the configuration file and then the registry for the check; otherwise it is
		' stored unchanged.
		Response.WriteLine("			if (connectionString == null) {")
		Response.WriteLine("")
		Response.WriteLine("				throw new ArgumentNullException(""connectionString"", ""connectionString can be an empty string but can not be null."");")
		Response.WriteLine("			}")
		Response.WriteLine("")
		' State is recorded before the debug check. If the check throws, the instance already
		' holds the string and the ConnectionString kind, but its foreign-key fields keep their
		' old values, since those are assigned after the check.
		Response.WriteLine("			this.connectionString = connectionString;")
		Response.WriteLine("			this.LastKnownConnectionType = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString;")
		Response.WriteLine("")
		Response.WriteLine("#if OLYMARS_DEBUG")
		Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
		' The check runs when the app setting is missing or exactly "True"; any other value, such
		' as "False", skips it.
		Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
		Response.WriteLine("")
		Response.WriteLine("				string DebugConnectionString = connectionString;")
		Response.WriteLine("")
		' Fallback chain: the given string, then the configuration file, then the registry. If all
		' three are empty, the check is skipped without error.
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
		' A separate temporary connection is used, and the using block disposes it even if the
		' query or the int cast throws.
		Response.WriteLine("					using (System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(DebugConnectionString)) {")
		Response.WriteLine("")
		Response.WriteLine("					sqlConnection.Open();")
		Response.WriteLine("")
		Response.WriteLine("					System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
		Response.WriteLine("")
		Response.WriteLine("					sqlCommand.CommandType = System.Data.CommandType.Text;")
		' The table name is written into the SQL text as a quoted literal. The (int) cast on
		' ExecuteScalar's result needs a row for that name to exist.
		Response.WriteLine("					sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & Table.Name & "'"";")
		Response.WriteLine("")
		Response.WriteLine("					int CurrentRevision = (int)sqlCommand.ExecuteScalar();")
		Response.WriteLine("")
		Response.WriteLine("					sqlConnection.Close();")
		Response.WriteLine("")
		' The revision stored at generation time (Table.Version) is compared with the live
		' schema_ver. Any difference throws, marking the class as out of step with the table.
		Response.WriteLine("					int OriginalRevision = ((" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
		Response.WriteLine("					if (CurrentRevision != OriginalRevision) {")
		Response.WriteLine("")
		Response.WriteLine("						throw new System.InvalidOperationException(" & CommonClass.Get_OlyMarsDebug_ErrorMessage(Table) & ");")
		Response.WriteLine("					}")
		Response.WriteLine("					}")
		Response.WriteLine("				}")
		Response.WriteLine("			}")
		Response.WriteLine("#endif")
		Response.WriteLine("")
		' Foreign-key values are copied last, after the debug block, in the same column order as
		' the parameter list.
		For Each columns In Table.Columns
			If columns.IsForeignKey Then
				properName = CommonClass.GetProperName(columns.Name, False)
				Response.WriteLine("			this.FK_" & properName & " = FK_" & properName & ";")
			End If
		Next
		Response.WriteLine("		}")
		Response.WriteLine("")
		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Initializes the control. You need to specify how to connect to the SQL Server database and if you want to populate the whole table content")
		If Table.HasForeignKey Then
			Response.WriteLine("		/// or only a subset (based on its foreign keys).")
		End If
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		/// <param name=""sqlConnection"">A valid SqlConnection object. If it is not opened,")
		Response.WriteLine("		/// it will be opened when used then closed again after the job is done. </param>")
		For Each columns In Table.Columns
			If columns.IsForeignKey Then
				properName = CommonClass.GetProperName(columns.Name, False)
				Response.WriteLine("		/// <param name=""FK_" & properName & """>Value for this foreign key.</param>")
			End If
		Next
		' Takes the same foreign-key parameters in the same order as the string overload, so
		' callers can switch connection kinds without reordering arguments.
		Response.Write("		public void Initialize(System.Data.SqlClient.SqlConnection sqlConnection")
		For Each columns In Table.Columns
			If columns.IsForeignKey Then
				properName = CommonClass.GetProperName(columns.Name, False)
				Response.Write(", " & columns.DotNetType.FullSqlTypesEquivalent & " FK_" & properName)
			End If
		Next
		Response.WriteLine(") {")
		Response.WriteLine("")
		Response.WriteLine("			this.sqlConnection= sqlConnection;")
		Response.WriteLine("			this.LastKnownConnectionType = " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection;")
		Response.WriteLine("")
		Response.WriteLine("#if OLYMARS_DEBUG")
		Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
		Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
		Response.WriteLine("")
		' Remembers whether the check opened the connection itself. A connection the caller had
		' already opened stays open, and only one opened here is closed again.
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
		For Each columns In Table.Columns
			If columns.IsForeignKey Then
				properName = CommonClass.GetProperName(columns.Name, False)
				Response.WriteLine("			this.FK_" & properName & " = FK_" & properName & ";")
			End If
		Next
		Response.WriteLine("		}")
		Response.WriteLine("")
		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Load or reloads all the table content. In order to successfully call this method,")
		Response.WriteLine("		/// you need to call first the Initialize method.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		public void RefreshData() {")
		Response.WriteLine("")
		' The pair -1, -1 is the sentinel for a full fill. Any other pair, even a single -1 such
		' as (0, -1), takes the paged FillDataSet overload instead.
		Response.WriteLine("			this.RefreshData(-1, -1);")
		Response.WriteLine("		}")
		Response.WriteLine("")
		Response.WriteLine("		/// <summary>")
		Response.WriteLine("		/// Load or reloads a subset of the table content. In order to successfully")
		Response.WriteLine("		/// call this method, you need to call first the Initialize method.")
		Response.WriteLine("		/// </summary>")
		Response.WriteLine("		/// <param name=""startRecord"">The zero-based record number to start with.</param>")
		Response.WriteLine("		/// <param name=""maxRecords"">The maximum number of records to retrieve.</param>")
		Response.WriteLine("		public void RefreshData(int startRecord, int maxRecords) {")
		Response.WriteLine("")
		Response.WriteLine("			if (this.LastKnownConnectionType == " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.None) {")
		Response.WriteLine("")
		Response.WriteLine("				throw new InvalidOperationException(""You must call the 'Initialize' method before calling this method."");")
		Response.WriteLine("			}")
		Response.WriteLine("")
		Response.WriteLine("")
		' A new adapter is built on every refresh from the current state, so a later Initialize
		' call takes effect at the next RefreshData.
		Response.WriteLine("			switch (this.LastKnownConnectionType) {")
		Response.WriteLine("")

		' Built once and shared by both case arms. For table T with foreign keys A and B it
		' becomes ", this.FK_A, this.FK_B, "T""; with no foreign keys it is just ", "T"".
		Dim ConstructorParam As String = String.Empty
		For Each columns In Table.Columns
			If columns.IsForeignKey Then
				properName = CommonClass.GetProperName(columns.Name, False)
				ConstructorParam = ConstructorParam & ", this.FK_" & properName
			End If
		Next
		ConstructorParam = ConstructorParam & ", """ & Table.Name & """"

		Response.WriteLine(" 				case " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.ConnectionString:")
		Response.WriteLine("					this.sqlDataAdapter = new " & CommonClass.GetSqlDataAdapterClassName(Application, Source, Table, True) & "(this.connectionString" & ConstructorParam & ");")
		Response.WriteLine("					break;")
		Response.WriteLine("")
		Response.WriteLine(" 				case " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".ConnectionType.SqlConnection:")
		Response.WriteLine("					this.sqlDataAdapter = new " & CommonClass.GetSqlDataAdapterClassName(Application, Source, Table, True) & "(this.sqlConnection" & ConstructorParam & ");")
		Response.WriteLine("					break;")
		Response.WriteLine("			}")
		Response.WriteLine("")
		' Each refresh passes FillDataSet a null reference through ref, not the DataSet from the
		' previous refresh.
		Response.WriteLine("			this.dataSet = null;")
		Response.WriteLine("")
		Response.WriteLine("			if (startRecord == -1 && maxRecords == -1) {")
		Response.WriteLine("")
		Response.WriteLine("				this.sqlDataAdapter.FillDataSet(ref this.dataSet);")
		Response.WriteLine("			}")
		Response.WriteLine("			else {")
		Response.WriteLine("")
		Response.WriteLine("				this.sqlDataAdapter.FillDataSet(ref this.dataSet, startRecord, maxRecords);")
		Response.WriteLine("			}")
		Response.WriteLine("")
		' Sets a caption on every column, not just foreign keys, from its label extended property.
		' Double quotes are escaped so the label stays a valid C# literal: a label Say "Hi" is
		' written as "Say \"Hi\"".
		For Each columns In Table.Columns
			Response.WriteLine("			this.dataSet.Tables[""" & Table.Name & """].Columns[""" & columns.Name & """].Caption = """ & CommonClass.GetExtendedProperty(columns, CommonClass.ExtendedPropertyEnum.Olymars_ColumnLabel).Replace("""", "\""") & """;")
		Next
		Response.WriteLine("")
		' The flag is raised only around the DataSource assignment, which binds the default view
		' of the DataSet table named after the SQL table.
		Response.WriteLine("			this.bindingInProgress = true;")
		Response.WriteLine("			this.DataSource = this.dataSet .Tables[""" & Table.Name & """].DefaultView;")
		Response.WriteLine("			this.bindingInProgress = false;")
		Response.WriteLine("		}")
		Response.WriteLine("	}")
		Response.WriteLine("}")
	End Sub

End Class
