' Writes out, line by line through Response.WriteLine, the C# source of a sealed parameter class
' for the stored procedure described by a StoredProcedure object. The generated class holds one
' SqlTypes-typed field for each procedure parameter. Each non-return parameter also gets a
' default-value flag. The class also carries the connection settings chosen by one of three
' SetUpConnection overloads, error details and a command time-out. When CommonClass reports that
' the procedure returns data, extra members let the class read output values lazily once the data
' reader, or the XML reader when XML is also reported, has been closed. The loops over
' StoredProcedure.Parameters must all follow the same direction rules, because members written by
' one loop refer to fields declared by another.
Imports Olymars.SqlDbScan
Imports Olymars.Executor

Partial Public Class Group2
    ''' <summary>
    ''' Emits the whole class in one pass into Response, so the order of the WriteLine calls is the
    ''' order of the generated text. Application and Source are passed to CommonClass for the
    ''' namespace and type names, and nothing is returned.
    ''' </summary>
    Private Sub CSParametersClass(ByVal StoredProcedure As StoredProcedure)

        ' The generated namespace is the configured data-classes namespace from GetNamespaceName
        ' with ".Parameters" appended, so a namespace "MyApp.Data" yields "MyApp.Data.Parameters";
        ' the last brace written at the end of this method closes it.
        Response.WriteLine("namespace " & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters {")
        Response.WriteLine("")
        Response.WriteLine("	/// <summary>")
        Response.WriteLine("	/// This class allows a developer to specify the parameters expected by the")
        Response.WriteLine("	/// stored procedure '" & StoredProcedure.Name & "'. It allows also to specify specific connection")
        Response.WriteLine("	/// information such as the ConnectionString to be use, the command time-out and so forth.")
        Response.WriteLine("	/// </summary>")
        ' The generated class is marked serializable, and the information attribute below sits
        ' inside an #if, so it exists only when OLYMARS_ATTRIBUTE or OLYMARS_DEBUG is defined
        ' where the generated code is compiled.
        Response.WriteLine("	[Serializable()]")
        Response.WriteLine("#if OLYMARS_ATTRIBUTE || OLYMARS_DEBUG")
        ' Embeds the developer alias, the generation time in UTC formatted as "yyyy/MM/dd
        ' HH:mm:ss", the procedure name and StoredProcedure.Version. The debug checks in
        ' SetUpConnection later read this revision back, and because OLYMARS_DEBUG is one of the
        ' #if conditions, the attribute is present whenever those checks are compiled.
        ' Regenerating changes the timestamp even when the procedure itself is unchanged.
        Response.WriteLine("	[OlymarsInformation(DeveloperName=""" & DynamicParameters_DeveloperAlias & """, GeneratedOn=""" & System.DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss") & """, SqlObjectDependancyName=""" & StoredProcedure.Name & """, SqlObjectDependancyRevision=" & StoredProcedure.Version & ")]")
        Response.WriteLine("#endif")
        ' The generated class is sealed, derives from MarshalByRefObject and implements
        ' IDisposable and IParameter. Its name comes from GetDataClassParameterName, and both
        ' constructors and the finalizer repeat that same call because C# requires them to carry
        ' the class name exactly.
        Response.WriteLine("	public sealed class " & BuiltInGroupsExtension.CommonClass.GetDataClassParameterName(Application, Source, StoredProcedure, False) & " : MarshalByRefObject, IDisposable, IParameter {")
        Response.WriteLine("")
        ' Error state starts as ErrorSource.NotAvailable with no exception recorded; Reset later
        ' returns these three fields to exactly these starting values.
        Response.WriteLine("		private ErrorSource errorSource = ErrorSource.NotAvailable;")
        Response.WriteLine("		private System.Data.SqlClient.SqlException sqlException = null;")
        Response.WriteLine("		private System.Exception otherException = null;")
        Response.WriteLine("		private string connectionString = String.Empty;")
        Response.WriteLine("		private System.Data.SqlClient.SqlConnection sqlConnection = null;")
        Response.WriteLine("		private System.Data.SqlClient.SqlTransaction sqlTransaction = null;")
        ' Records which SetUpConnection overload ran last, starting at ConnectionType.None. Each
        ' overload overwrites it without clearing the fields stored by the other overloads.
        Response.WriteLine("		private ConnectionType lastKnownConnectionType = ConnectionType.None;")
        ' Thirty seconds is the starting time-out and also the value the CommandTimeOut setter
        ' falls back to for zero or negative input.
        Response.WriteLine("		private int commandTimeOut = 30;")
        Response.WriteLine("")
        ' Two overloads store a SqlException or any other Exception in separate fields, so the
        ' SqlException and OtherException properties each report their own kind; storing one never
        ' clears the other.
        Response.WriteLine("		internal void internal_UpdateExceptionInformation(System.Data.SqlClient.SqlException sqlException) {")
        Response.WriteLine("")
        Response.WriteLine("			this.sqlException = sqlException;")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		internal void internal_UpdateExceptionInformation(System.Exception otherException) {")
        Response.WriteLine("")
        Response.WriteLine("			this.otherException = otherException;")
        Response.WriteLine("		}")
        Response.WriteLine("")

        ' Everything in this block is generated only when CommonClass reports that the procedure
        ' returns data. The same test gates the matching clean-up in Dispose and Reset, the
        ' returnValueAvailable flag, RetrieveOutputParameters and the lazy checks in the output
        ' getters, so all of them must stay under the same condition or the generated code will
        ' reference missing members.
        If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsData(StoredProcedure) = True Then

            ' Starts as CurrentExecution.None; the two reader setters switch it to the reader kind
            ' in use, and the output getters branch on it to decide which reader must be closed
            ' before output values can be read.
            Response.WriteLine("		private CurrentExecution currentExecution = CurrentExecution.None;")
            Response.WriteLine("		")
            Response.WriteLine("		private System.Data.SqlClient.SqlCommand sqlCommand = null;")
            ' The command arrives by ref but only its reference is stored.
            ' RetrieveOutputParameters later reads parameter values back from this command, so it
            ' must be set before any stale output value is requested.
            Response.WriteLine("		internal void internal_Set_SqlCommand(ref System.Data.SqlClient.SqlCommand sqlCommand) {")
            Response.WriteLine("		")
            Response.WriteLine("			this.sqlCommand = sqlCommand;")
            Response.WriteLine("		}")
            Response.WriteLine("")
            Response.WriteLine("		/// <summary>")
            Response.WriteLine("		/// Returns the System.Data.SqlClient.SqlCommand that has been used.")
            Response.WriteLine("		/// </summary>")
            Response.WriteLine("		public System.Data.SqlClient.SqlCommand SqlCommand {")
            Response.WriteLine("		")
            Response.WriteLine("			get {")
            Response.WriteLine("			")
            Response.WriteLine("				return(this.sqlCommand);")
            Response.WriteLine("			}")
            Response.WriteLine("		}")
            Response.WriteLine("		")
            Response.WriteLine("		private System.Data.SqlClient.SqlDataReader sqlDataReader = null;")
            ' Storing the reader also marks the execution as reader based, which is what makes the
            ' output getters test IsClosed on it.
            Response.WriteLine("		internal void internal_Set_SqlDataReader(ref System.Data.SqlClient.SqlDataReader sqlDataReader) {")
            Response.WriteLine("		")
            Response.WriteLine("			this.currentExecution = CurrentExecution.SqlDataReader;")
            Response.WriteLine("			this.sqlDataReader = sqlDataReader;")
            Response.WriteLine("		}")
            Response.WriteLine("")

            ' Nested inside the data test, so XML reader support is generated only when the
            ' procedure is reported as returning both data and XML.
            If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsXML(StoredProcedure) Then

                Response.WriteLine("		private System.Xml.XmlReader xmlReader = null;")
                Response.WriteLine("		internal void internal_Set_XmlReader(ref System.Xml.XmlReader xmlReader) {")
                Response.WriteLine("		")
                Response.WriteLine("			this.currentExecution = CurrentExecution.XmlReader;")
                Response.WriteLine("			this.xmlReader = xmlReader;")
                Response.WriteLine("		}")
                Response.WriteLine("")

            End If

        End If

        ' Records the step at which an error happened; it is exposed read-only through the
        ' ErrorSource property and cleared by Reset.
        Response.WriteLine("		internal void internal_SetErrorSource(ErrorSource errorSource) {")
        Response.WriteLine("")
        Response.WriteLine("			this.errorSource = errorSource;")
        Response.WriteLine("		}")
        Response.WriteLine("")
        ' Keeps the constructor's choice so Reset can later put every parameter's default-value
        ' flag back to it.
        Response.WriteLine("		private bool useDefaultValue = true;")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Initializes a new instance of the " & BuiltInGroupsExtension.CommonClass.GetDataClassParameterName(Application, Source, StoredProcedure, False) & " class. If you use this constructor version,")
        Response.WriteLine("		/// not assigning parameter values implies using the parameter default values.")
        Response.WriteLine("		/// </summary>")
        ' Chains to the bool constructor with true, so parameters that are never assigned map to
        ' the procedure's default values.
        Response.WriteLine("		public " & BuiltInGroupsExtension.CommonClass.GetDataClassParameterName(Application, Source, StoredProcedure, False) & "() : this(true) {")
        Response.WriteLine("")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Initializes a new instance of the " & BuiltInGroupsExtension.CommonClass.GetDataClassParameterName(Application, Source, StoredProcedure, False) & " class.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""useDefaultValue"">If True, this parameter indicates that ""not assigning parameter values"" implies ""using the parameter default values"". If False, this parameter indicates that ""not assigning parameter values"" implies ""using the SQL Server Null value"".</param>")
        ' Stores the choice, then copies it into the default-value flag of every parameter that is
        ' not the return value.
        Response.WriteLine("		public " & BuiltInGroupsExtension.CommonClass.GetDataClassParameterName(Application, Source, StoredProcedure, False) & "(bool useDefaultValue) {")
        Response.WriteLine("")
        Response.WriteLine("			this.useDefaultValue = useDefaultValue;")
        Response.WriteLine("")

        ' Return-value parameters are skipped because only non-return parameters get an
        ' _UseDefaultValue field in the field loop further down; an assignment for one would
        ' reference a field that doesn't exist.
        For Each Parameter As Parameter In StoredProcedure.Parameters
            If Parameter.Direction <> ParameterDirection.ReturnValue Then
                Response.WriteLine("			this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue = this.useDefaultValue;")
            End If
        Next

        Response.WriteLine("		}")
        Response.WriteLine("")

        If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsData(StoredProcedure) = True Then

            ' Starts true, so output getters return stored values directly until
            ' internal_Set_ReturnValue_Available(false) marks them stale. RetrieveOutputParameters
            ' sets it back to true after refreshing them.
            Response.WriteLine("		private bool returnValueAvailable = true;")
            Response.WriteLine("")
            Response.WriteLine("		internal void internal_Set_ReturnValue_Available(bool value) {")
            Response.WriteLine("")
            Response.WriteLine("			this.returnValueAvailable = value;")
            Response.WriteLine("		}")

        End If

        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Sets the connection string to be used against the ")
        Response.WriteLine("		/// SQL Server database.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""connectionString"">A valid connection string to the database.</param>")
        ' Accepts an empty string but not null. The string and the connection type are stored
        ' before the debug check runs, so they stay set even if that check throws.
        Response.WriteLine("		public void SetUpConnection(string connectionString) {")
        Response.WriteLine("")
        Response.WriteLine("			if (connectionString == null) {")
        Response.WriteLine("")
        Response.WriteLine("				throw new ArgumentNullException(""connectionString"", ""connectionString can be an empty string but can not be null."");")
        Response.WriteLine("			}")
        Response.WriteLine("")
        Response.WriteLine("			this.connectionString = connectionString;")
        Response.WriteLine("			this.lastKnownConnectionType = ConnectionType.ConnectionString;")
        Response.WriteLine("")
        ' Compiled only when OLYMARS_DEBUG is defined, this block compares the procedure's current
        ' schema version in the database with the revision recorded at generation time.
        Response.WriteLine("#if OLYMARS_DEBUG")
        Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
        ' The check runs when the OlymarsDebugCheck app setting is absent or exactly "True". Any
        ' other value, such as "true" or "False", skips it, because the string comparison is case
        ' sensitive.
        Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
        Response.WriteLine("")
        Response.WriteLine("				string DebugConnectionString = connectionString;")
        Response.WriteLine("")
        ' An empty connection string falls back first to
        ' Information.GetConnectionStringFromConfigurationFile and then to
        ' Information.GetConnectionStringFromRegistry, each tried only while the string is still
        ' empty.
        Response.WriteLine("				if (DebugConnectionString.Length == 0) {")
        Response.WriteLine("")
        Response.WriteLine("					DebugConnectionString = Information.GetConnectionStringFromConfigurationFile;")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				if (DebugConnectionString.Length == 0) {")
        Response.WriteLine("")
        Response.WriteLine("					DebugConnectionString = Information.GetConnectionStringFromRegistry;")
        Response.WriteLine("				}")
        Response.WriteLine("")
        ' If all three sources are empty the check is skipped without error. Otherwise a separate
        ' connection is opened just for the query and closed right after it.
        Response.WriteLine("				if (DebugConnectionString.Length != 0) {")
        Response.WriteLine("")
        Response.WriteLine("					System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(DebugConnectionString);")
        Response.WriteLine("")
        Response.WriteLine("					sqlConnection.Open();")
        Response.WriteLine("")
        Response.WriteLine("					System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
        Response.WriteLine("")
        Response.WriteLine("					sqlCommand.CommandType = System.Data.CommandType.Text;")
        ' The procedure name is fixed into the SQL text at generation time, so the query asks
        ' sysobjects for the schema_ver of that one name. ExecuteScalar returns the first column
        ' of the first row, which is then cast to int.
        Response.WriteLine("					sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & StoredProcedure.Name & "'"";")
        Response.WriteLine("")
        Response.WriteLine("					int CurrentRevision = (int)sqlCommand.ExecuteScalar();")
        Response.WriteLine("")
        Response.WriteLine("					sqlConnection.Close();")
        Response.WriteLine("")
        ' Reads SqlObjectDependancyRevision from the information attribute on the runtime type,
        ' which holds the StoredProcedure.Version written when the class was generated.
        Response.WriteLine("					int OriginalRevision = ((" & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
        ' Any difference, for example a database revision of 5 against a recorded revision of 3,
        ' throws InvalidOperationException with the message text that
        ' Get_OlyMarsDebug_ErrorMessage produced for this procedure.
        Response.WriteLine("					if (CurrentRevision != OriginalRevision) {")
        Response.WriteLine("")
        Response.WriteLine("						throw new System.InvalidOperationException(" & BuiltInGroupsExtension.CommonClass.Get_OlyMarsDebug_ErrorMessage(StoredProcedure) & ");")
        Response.WriteLine("					}")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("#endif")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Sets the System.Data.SqlClient.SqlConnection to be used")
        Response.WriteLine("		/// against the SQL Server database.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""sqlConnection"">A valid System.Data.SqlClient.SqlConnection object. It can be opened or not. If it is not opened, it will be opened when used then closed again after the job is done.</param>")
        ' Keeps a reference to the caller's connection and rejects null; the connection may be
        ' open or closed when it is passed.
        Response.WriteLine("		public void SetUpConnection(System.Data.SqlClient.SqlConnection sqlConnection) {")
        Response.WriteLine("")
        Response.WriteLine("			if (sqlConnection == null) {")
        Response.WriteLine("				throw new ArgumentNullException(""sqlConnection"", ""Invalid connection!"");")
        Response.WriteLine("			}")
        Response.WriteLine("")
        Response.WriteLine("			this.sqlConnection = sqlConnection;")
        Response.WriteLine("			this.lastKnownConnectionType = ConnectionType.SqlConnection;")
        Response.WriteLine("")
        Response.WriteLine("#if OLYMARS_DEBUG")
        Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
        Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
        Response.WriteLine("")
        Response.WriteLine("				bool NotAlreadyOpened = false;")
        ' The debug check opens the connection only when it is Closed and remembers doing so. The
        ' closing step below then returns the caller's connection to the state it was found in, so
        ' a connection that was already open stays open.
        Response.WriteLine("				if (sqlConnection.State == System.Data.ConnectionState.Closed) {")
        Response.WriteLine("")
        Response.WriteLine("					NotAlreadyOpened = true;")
        Response.WriteLine("					sqlConnection.Open();")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
        Response.WriteLine("")
        Response.WriteLine("				sqlCommand.CommandType = System.Data.CommandType.Text;")
        Response.WriteLine("				sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & StoredProcedure.Name & "'"";")
        Response.WriteLine("")
        Response.WriteLine("				int CurrentRevision = (int)sqlCommand.ExecuteScalar();")
        Response.WriteLine("")
        ' Closing only what this check opened keeps an already-open caller connection usable for
        ' the work that follows.
        Response.WriteLine("				if (NotAlreadyOpened) {")
        Response.WriteLine("")
        Response.WriteLine("					sqlConnection.Close();")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				int OriginalRevision = ((" & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
        Response.WriteLine("				if (CurrentRevision != OriginalRevision) {")
        Response.WriteLine("")
        Response.WriteLine("					throw new System.InvalidOperationException(" & BuiltInGroupsExtension.CommonClass.Get_OlyMarsDebug_ErrorMessage(StoredProcedure) & ");")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("#endif")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Sets the System.Data.SqlClient.SqlTransaction to be used")
        Response.WriteLine("		/// against the SQL Server database.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		/// <param name=""sqlTransaction"">A valid System.Data.SqlClient.SqlTransaction object.</param>")
        ' Keeps the transaction; its Connection is what the debug query runs on.
        Response.WriteLine("		public void SetUpConnection(System.Data.SqlClient.SqlTransaction sqlTransaction) {")
        Response.WriteLine("")
        ' A null transaction and a transaction whose Connection is null, as after a commit or
        ' rollback, both raise ArgumentNullException for the sqlTransaction argument.
        Response.WriteLine("			if (sqlTransaction == null || sqlTransaction.Connection == null) {")
        Response.WriteLine("				throw new ArgumentNullException(""sqlTransaction"", ""Invalid connection!"");")
        Response.WriteLine("			}")
        Response.WriteLine("")
        Response.WriteLine("			this.sqlTransaction= sqlTransaction;")
        Response.WriteLine("			this.lastKnownConnectionType = ConnectionType.SqlTransaction;")
        Response.WriteLine("")
        Response.WriteLine("#if OLYMARS_DEBUG")
        Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
        Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
        Response.WriteLine("")
        Response.WriteLine("				bool NotAlreadyOpened = false;")
        Response.WriteLine("				if (sqlTransaction.Connection.State == System.Data.ConnectionState.Closed) {")
        Response.WriteLine("")
        Response.WriteLine("					NotAlreadyOpened = true;")
        Response.WriteLine("					sqlTransaction.Connection.Open();")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				System.Data.SqlClient.SqlCommand sqlCommand = sqlTransaction.Connection.CreateCommand();")
        Response.WriteLine("")
        Response.WriteLine("				sqlCommand.CommandType = System.Data.CommandType.Text;")
        Response.WriteLine("				sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & StoredProcedure.Name & "'"";")
        ' The query command is enlisted in the transaction because SqlClient refuses to execute a
        ' command on a connection with a pending local transaction unless the command's
        ' Transaction is set.
        Response.WriteLine("				sqlCommand.Transaction = sqlTransaction;")
        Response.WriteLine("")
        Response.WriteLine("				int CurrentRevision = (int)sqlCommand.ExecuteScalar();")
        Response.WriteLine("")
        Response.WriteLine("				if (NotAlreadyOpened) {")
        Response.WriteLine("")
        Response.WriteLine("					sqlTransaction.Connection.Close();")
        Response.WriteLine("				}")
        Response.WriteLine("")
        Response.WriteLine("				int OriginalRevision = ((" & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
        Response.WriteLine("				if (CurrentRevision != OriginalRevision) {")
        Response.WriteLine("")
        Response.WriteLine("					throw new System.InvalidOperationException(" & BuiltInGroupsExtension.CommonClass.Get_OlyMarsDebug_ErrorMessage(StoredProcedure) & ");")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("#endif")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Disposes the current instance of this object.")
        Response.WriteLine("		/// </summary>")
        ' Follows the dispose pattern: Dispose(true) clears managed references, and finalization
        ' is suppressed since the finalizer would only call Dispose(false), which does nothing.
        Response.WriteLine("		public void Dispose() {")
        Response.WriteLine("")
        Response.WriteLine("			Dispose(true);")
        Response.WriteLine("			GC.SuppressFinalize(this);")
        Response.WriteLine("		}")
        Response.WriteLine("")
        ' Only the disposing branch has a body. It resets values and drops references but doesn't
        ' close or dispose the connection, transaction, command or readers.
        Response.WriteLine("		private void Dispose(bool disposing) {")
        Response.WriteLine("")
        Response.WriteLine("			if (disposing) {")
        Response.WriteLine("")

        Dim ParameterName As String

        ' Every parameter, including the return value, gets its value field set back to a typed
        ' null.
        For Each Parameter As Parameter In StoredProcedure.Parameters

            ParameterName = Parameter.Name.Substring(1)

            Dim DbNullValue As String = Parameter.DotNetType.FullSqlTypesEquivalent

            ' When FullSqlTypesEquivalent is "System.Object", which has no static Null member,
            ' plain null is emitted. Otherwise the type's static Null is used, so
            ' "System.Data.SqlTypes.SqlInt32" yields "= System.Data.SqlTypes.SqlInt32.Null;".
            If DbNullValue = "System.Object" Then
                Response.WriteLine("				this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " = null;")
            Else
                Response.WriteLine("				this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " = " & Parameter.DotNetType.FullSqlTypesEquivalent & ".Null;")
            End If

        Next

        ' After the parameter values, every stored exception and connection reference is dropped.
        ' connectionString becomes null here, whereas a new object starts it as String.Empty.
        Response.WriteLine("")
        Response.WriteLine("				this.sqlException = null;")
        Response.WriteLine("				this.otherException = null;")
        Response.WriteLine("				this.connectionString = null;")
        Response.WriteLine("				this.sqlConnection = null;")
        Response.WriteLine("				this.sqlTransaction = null;")
        Response.WriteLine("")

        ' Command and reader fields exist only when the procedure returns data, so their clean-up
        ' is gated by the same tests used where they were declared.
        If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsData(StoredProcedure) = True Then

            Response.WriteLine("				this.sqlCommand = null;")
            Response.WriteLine("				this.sqlDataReader = null;")

            If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsXML(StoredProcedure) Then

                Response.WriteLine("				this.xmlReader = null;")
            End If

        End If

        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// This member overrides 'Object.Finalize'.")
        Response.WriteLine("		/// </summary>")
        ' The finalizer must carry the class name, hence the repeated GetDataClassParameterName
        ' call. It calls Dispose(false), which has no effect, and Dispose() suppresses it
        ' altogether.
        Response.WriteLine("		~" & BuiltInGroupsExtension.CommonClass.GetDataClassParameterName(Application, Source, StoredProcedure, False) & "() {")
        Response.WriteLine("")
        Response.WriteLine("			Dispose(false);")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Returns the stored procedure name for which this class was built, i.e. '" & StoredProcedure.Name & "'.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		public string StoredProcedureName {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        ' The name is fixed into the generated code as a string literal from
        ' GetDataClassStoredProcedureName, so it never changes at runtime.
        Response.WriteLine("				return(""" & BuiltInGroupsExtension.CommonClass.GetDataClassStoredProcedureName(Application, Source, StoredProcedure, False) & """);")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")

        ' Declares the value field for each parameter. These declarations come after the
        ' constructor that already uses them, which C# allows because member order inside a class
        ' doesn't matter.
        For Each Parameter As Parameter In StoredProcedure.Parameters

            ParameterName = Parameter.Name.Substring(1)

            ' Typed with the SqlTypes equivalent so a database null can be held. Field names come
            ' from GetParameterName, which has to give the same text in every loop of this method.
            Response.WriteLine("		private " & Parameter.DotNetType.FullSqlTypesEquivalent & " internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & ";")

            ' Only non-return parameters get a default-value flag, initialised to true; the
            ' constructor then overwrites it with its own argument.
            If Parameter.Direction <> ParameterDirection.ReturnValue Then
                Response.WriteLine("		internal bool internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue = true;")
            End If

            Response.WriteLine("")
        Next

        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Allows you to know at which step did the error occured if one occured. See <see cref=""ErrorSource"" />")
        Response.WriteLine("		/// for more information.")
        Response.WriteLine("		/// </summary>")
        ' Read-only; it is written only through internal_SetErrorSource and reset to NotAvailable
        ' by Reset.
        Response.WriteLine("		public ErrorSource ErrorSource {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        Response.WriteLine("				return(this.errorSource);")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// This method allows you to reset the parameter object. Please note that this")
        Response.WriteLine("		/// method resets all the parameters members except the connection information and")
        Response.WriteLine("		/// the command time-out which are left in their current state.")
        Response.WriteLine("		/// </summary>")
        ' Clears the execution state, every parameter value and the error details, and restores
        ' each default-value flag from the constructor's choice. The connection fields, the
        ' connection type and the command time-out are left alone, so one object can be reused for
        ' several calls over the same connection.
        Response.WriteLine("		public void Reset() {")
        Response.WriteLine("")

        ' Forgetting the command and readers also puts currentExecution back to None, so output
        ' getters no longer consult a reader from an earlier execution.
        If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsData(StoredProcedure) = True Then

            Response.WriteLine("			this.currentExecution = CurrentExecution.None;")

            Response.WriteLine("			this.sqlCommand = null;")
            Response.WriteLine("			this.sqlDataReader = null;")

            If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsXML(StoredProcedure) Then

                Response.WriteLine("			this.xmlReader = null;")

            End If

        End If

        Response.WriteLine("")

        ' Each parameter value goes back to a typed null by the same "System.Object" rule used in
        ' Dispose.
        For Each Parameter As Parameter In StoredProcedure.Parameters

            ParameterName = Parameter.Name.Substring(1)

            Dim DbNullValue As String = Parameter.DotNetType.FullSqlTypesEquivalent

            If DbNullValue = "System.Object" Then
                Response.WriteLine("			this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " = null;")
            Else
                Response.WriteLine("			this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " = " & Parameter.DotNetType.FullSqlTypesEquivalent & ".Null;")
            End If

            ' Same return-value exclusion as in the constructor, since the return value has no
            ' flag field.
            If Parameter.Direction <> ParameterDirection.ReturnValue Then
                Response.WriteLine("			this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue = this.useDefaultValue;")
            End If

            Response.WriteLine("")
        Next

        ' Error details return to their initial values; lastKnownConnectionType is not touched.
        Response.WriteLine("			this.errorSource = ErrorSource.NotAvailable;")
        Response.WriteLine("			this.sqlException = null;")
        Response.WriteLine("			this.otherException = null;")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Returns the connection string to be used against the ")
        Response.WriteLine("		/// SQL Server database.")
        Response.WriteLine("		/// </summary>")
        ' Returns whatever SetUpConnection(string) stored: String.Empty until that overload is
        ' called, and null after Dispose.
        Response.WriteLine("		public System.String ConnectionString {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        Response.WriteLine("				return(this.connectionString);")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("            ")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Returns the System.Data.SqlClient.SqlConnection to be used")
        Response.WriteLine("		/// against the SQL Server database.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		public System.Data.SqlClient.SqlConnection SqlConnection {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        Response.WriteLine("				return(this.sqlConnection);")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Returns the System.Data.SqlClient.SqlTransaction to be used")
        Response.WriteLine("		/// against the SQL Server database.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		public System.Data.SqlClient.SqlTransaction SqlTransaction {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        Response.WriteLine("				return(this.sqlTransaction);")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Returns the current type of connection that is going or has been used")
        Response.WriteLine("		/// against the Sql Server database. It can be: ConnectionString, SqlConnection")
        Response.WriteLine("		/// or SqlTransaction")
        Response.WriteLine("		/// </summary>")
        ' Reflects only the latest SetUpConnection call. For example, a string followed by a
        ' connection reports SqlConnection, while ConnectionString still returns the earlier
        ' string.
        Response.WriteLine("		public ConnectionType ConnectionType {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        Response.WriteLine("				return(this.lastKnownConnectionType );")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// In case of an ADO exception, returns the SqlException exception (System.Data.SqlClient.SqlException)")
        Response.WriteLine("		/// that has occured.")
        Response.WriteLine("		/// </summary>")
        ' Null unless internal_UpdateExceptionInformation received a SqlException; Reset and
        ' Dispose clear it again.
        Response.WriteLine("		public System.Data.SqlClient.SqlException SqlException {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        Response.WriteLine("				return(this.sqlException);")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// In case of a System exception, returns the standard exception (System.Exception) that ")
        Response.WriteLine("		/// has occured.")
        Response.WriteLine("		/// </summary>")
        Response.WriteLine("		public System.Exception OtherException {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        Response.WriteLine("				return(this.otherException);")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")
        Response.WriteLine("		/// <summary>")
        Response.WriteLine("		/// Sets or returns the time-out (in seconds) to be use by the ADO command object")
        Response.WriteLine("		/// (System.Data.SqlClient.SqlCommand).")
        Response.WriteLine("		/// <remarks>")
        Response.WriteLine("		/// Default value is 30 seconds.")
        Response.WriteLine("		/// </remarks>")
        Response.WriteLine("		/// </summary>")
        ' The getter returns the stored value, while the setter stores the new value first and
        ' corrects it afterwards.
        Response.WriteLine("		public int CommandTimeOut {")
        Response.WriteLine("")
        Response.WriteLine("			get {")
        Response.WriteLine("")
        Response.WriteLine("				return(this.commandTimeOut);")
        Response.WriteLine("			}")
        Response.WriteLine("")
        Response.WriteLine("			set {")
        Response.WriteLine("")
        Response.WriteLine("				this.commandTimeOut = value;")
        ' Non-positive values fall back to 30: setting 0 or -5 gives 30, while 45 is kept as 45.
        Response.WriteLine("				if (this.commandTimeOut <= 0) {")
        Response.WriteLine("")
        Response.WriteLine("					this.commandTimeOut = 30;")
        Response.WriteLine("				}")
        Response.WriteLine("			}")
        Response.WriteLine("		}")
        Response.WriteLine("")

        ' RetrieveOutputParameters copies values from the stored SqlCommand back into the fields.
        ' It is generated only when data is returned, because only then can output values stay
        ' unavailable until a reader is closed.
        If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsData(StoredProcedure) = True Then

            Response.WriteLine("		private void RetrieveOutputParameters() {")
            Response.WriteLine("		")

            Dim ParameterDotNetType As String
            Dim ParameterReturnedDotNetType As String

            For Each Parameter As Parameter In StoredProcedure.Parameters

                ' Drops the first character of the parameter name, so "@CustomerId" becomes
                ' "CustomerId". The emitted code adds "@" back when looking the parameter up in
                ' the command, and uses this bare form in the internal_Set_ method names.
                ParameterName = Parameter.Name.Substring(1)
                ' The SqlTypes name is the first cast tried and the common type name is the
                ' fallback. For an array type "[]" is appended, so a base type "System.Byte"
                ' becomes "System.Byte[]".
                ParameterDotNetType = Parameter.DotNetType.FullSqlTypesEquivalent
                ParameterReturnedDotNetType = Parameter.DotNetType.FullCommonTypeSystemEquivalent
                If Parameter.DotNetType.CtsTypeIsAnArray = True Then

                    ParameterReturnedDotNetType &= "[]"
                End If

                ' Only ReturnValue and InputOutput parameters get code here. Input parameters have
                ' nothing to read back, and any other direction is skipped.
                Select Case Parameter.Direction

                    Case ParameterDirection.ReturnValue

                        ' DBNull is tested first because casting DBNull.Value to a value type
                        ' throws; a null result is stored as the SqlTypes Null instead.
                        Response.WriteLine("			if (this.sqlCommand.Parameters[""@" & ParameterName & """].Value != System.DBNull.Value) {")
                        Response.WriteLine("")
                        ' The value is cast to the common type and handed to internal_Set_ under
                        ' the bare name, which relies on the SqlTypes parameter type accepting
                        ' that value through its conversion from the common type.
                        Response.WriteLine("				this.internal_Set_" & ParameterName & " ((" & Parameter.DotNetType.FullCommonTypeSystemEquivalent & ")this.sqlCommand.Parameters[""@" & ParameterName & """].Value);")
                        Response.WriteLine("			}")
                        Response.WriteLine("			else {")
                        Response.WriteLine("")
                        Response.WriteLine("				this.internal_Set_" & ParameterName & " (" & Parameter.DotNetType.FullSqlTypesEquivalent & ".Null);")
                        Response.WriteLine("			}")
                        Response.WriteLine("")

                    ' InputOutput values are written through the public property, whose setter
                    ' also clears the default-value flag.
                    Case ParameterDirection.InputOutput

                        Response.WriteLine("			if (this.sqlCommand.Parameters[""@" & ParameterName & """].Value != System.DBNull.Value) {")
                        Response.WriteLine("")
                        ' The SqlTypes cast is tried first. If the command holds a plain value
                        ' instead, InvalidCastException triggers the second cast to the common
                        ' type (with "[]" for arrays), which then converts into the property's
                        ' SqlTypes type.
                        Response.WriteLine("					try {")
                        Response.WriteLine("						this." & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " = ( " & ParameterDotNetType & ")this.sqlCommand.Parameters[""@" & ParameterName & """].Value;")
                        Response.WriteLine("					}")
                        Response.WriteLine("					catch (System.InvalidCastException) {")
                        Response.WriteLine("")
                        Response.WriteLine("						this." & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " = ( " & ParameterReturnedDotNetType & ")this.sqlCommand.Parameters[""@" & ParameterName & """].Value;")
                        Response.WriteLine("					}")
                        Response.WriteLine("			}")
                        Response.WriteLine("			else {")
                        Response.WriteLine("")
                        Response.WriteLine("				this." & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " = " & Parameter.DotNetType.FullSqlTypesEquivalent & ".Null;")
                        Response.WriteLine("			}")
                        ' The value now comes from the database, so the getter must not raise the
                        ' unassigned-parameter error; this keeps the flag cleared on both
                        ' branches.
                        Response.WriteLine("			this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue = false;")
                        Response.WriteLine("")

                End Select

            Next

            Response.WriteLine("")
            ' Marks the stored values as fresh, so later getter calls return them without touching
            ' the command again.
            Response.WriteLine("			this.returnValueAvailable = true;")
            Response.WriteLine("		}")

        End If

        Response.WriteLine("")

        ' Emits the public members for each parameter, choosing their shape by the parameter's
        ' direction.
        For Each Parameter As Parameter In StoredProcedure.Parameters

            ParameterName = Parameter.Name.Substring(1)

            Select Case Parameter.Direction

                ' The return value gets a read-only property plus an internal setter used by
                ' RetrieveOutputParameters.
                Case ParameterDirection.ReturnValue

                    Response.WriteLine("		/// <summary>")
                    Response.WriteLine("		/// Returns the value returned back by the stored procedure execution.")
                    Response.WriteLine("		/// </summary>")
                    Response.WriteLine("		public " & Parameter.DotNetType.FullSqlTypesEquivalent & " " & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " {")
                    Response.WriteLine("")
                    Response.WriteLine("			get {")
                    Response.WriteLine("")

                    ' This is a lazy fetch. When values are stale, the getter pulls them from the
                    ' command if the relevant reader is closed, and otherwise throws, because
                    ' SqlClient fills output and return values only after the reader is closed.
                    If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsData(StoredProcedure) = True Then

                        Response.WriteLine("				if (!returnValueAvailable) {")
                        Response.WriteLine("")
                        ' When currentExecution is None, no case matches and the stored value is
                        ' returned unchanged.
                        Response.WriteLine("					switch (this.currentExecution) {")
                        Response.WriteLine("					")
                        Response.WriteLine("						case CurrentExecution.SqlDataReader:")
                        ' The call re-reads every output value, not only this one, and sets
                        ' returnValueAvailable back to true.
                        Response.WriteLine("							if (this.sqlDataReader.IsClosed) {")
                        Response.WriteLine("")
                        Response.WriteLine("								RetrieveOutputParameters();")
                        Response.WriteLine("							}")
                        Response.WriteLine("							else {")
                        Response.WriteLine("							")
                        Response.WriteLine("								throw new System.InvalidOperationException(""The stored procedure return value has not been populated. You must close the underlying SqlDataReader first !"");")
                        Response.WriteLine("							}")
                        Response.WriteLine("							break;")
                        Response.WriteLine("")

                        If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsXML(StoredProcedure) Then

                            Response.WriteLine("						case CurrentExecution.XmlReader:")
                            ' For XML, the closed test is ReadState.Closed, since XmlReader has no
                            ' IsClosed property.
                            Response.WriteLine("							if (this.xmlReader.ReadState == System.Xml.ReadState.Closed) {")
                            Response.WriteLine("")
                            Response.WriteLine("								RetrieveOutputParameters();")
                            Response.WriteLine("							}")
                            Response.WriteLine("							else {")
                            Response.WriteLine("							")
                            Response.WriteLine("								throw new System.InvalidOperationException(""The stored procedure return value has not been populated. You must close the underlying XmlReader first !"");")
                            Response.WriteLine("							}")
                            Response.WriteLine("							break;")

                        End If

                        Response.WriteLine("					}")
                        Response.WriteLine("				}")

                    End If

                    ' The return value has no default-value flag, so this getter never throws the
                    ' unassigned-parameter error.
                    Response.WriteLine("				return(this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & ");")
                    Response.WriteLine("			}")
                    Response.WriteLine("		}")
                    Response.WriteLine("            ")
                    ' Named with the bare parameter name rather than GetParameterName, matching
                    ' the internal_Set_ call written in RetrieveOutputParameters; both places must
                    ' use the same form.
                    Response.WriteLine("		internal void internal_Set_" & ParameterName & "(" & Parameter.DotNetType.FullSqlTypesEquivalent & " value) {")
                    Response.WriteLine("")
                    Response.WriteLine("			this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " = value;")
                    Response.WriteLine("		}")
                    Response.WriteLine("")

                ' Input parameters get a read-write property plus a method that switches back to
                ' the procedure default.
                Case ParameterDirection.Input

                    Response.WriteLine("		/// <summary>")
                    Response.WriteLine("		/// Sets the value of the stored procedure INPUT parameter '@" & ParameterName & "'.")
                    Response.WriteLine("		/// </summary>")
                    Response.WriteLine("		/// <remarks>")
                    Response.WriteLine("		/// <list type=""number"">")
                    Response.WriteLine("		/// <item>")
                    Response.WriteLine("		/// <description>")
                    Response.WriteLine("		/// In SQL Server, this parameter is of type: " & Parameter.SqlFullType)
                    Response.WriteLine("		/// </description>")
                    Response.WriteLine("		/// </item>")
                    Response.WriteLine("		/// <item>")
                    Response.WriteLine("		/// <description>")
                    Response.WriteLine("		/// If this parameter is not set before the stored procedure call occurs, a Null (SQL Server meaning) value")
                    Response.WriteLine("		/// will be supplied to the corresponding parameter when the call is made. If you wish to use")
                    Response.WriteLine("		/// the parameter default value, consider calling the " & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue() method.")
                    Response.WriteLine("		/// </description>")
                    Response.WriteLine("		/// </item>")
                    Response.WriteLine("		/// </list>")
                    Response.WriteLine("		/// </remarks>")
                    Response.WriteLine("		public " & Parameter.DotNetType.FullSqlTypesEquivalent & " " & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " {")
                    Response.WriteLine("")
                    Response.WriteLine("			get {")
                    Response.WriteLine("")
                    ' Reading throws while the flag is set. For example, with the parameterless
                    ' constructor, a property that was never assigned throws instead of returning
                    ' its typed-null field.
                    Response.WriteLine("				if (this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue) {")
                    Response.WriteLine("				")
                    Response.WriteLine("					throw new InvalidOperationException(""This parameter is not assigned and maps to the stored procedure parameter default value."");")
                    Response.WriteLine("				}")
                    Response.WriteLine("				return(this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & ");")
                    Response.WriteLine("			}")
                    Response.WriteLine("")
                    Response.WriteLine("			set {")
                    Response.WriteLine("")
                    ' Assigning any value, including a SqlTypes Null, clears the flag, so the
                    ' getter returns that explicit value from then on.
                    Response.WriteLine("				this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue = false;")
                    Response.WriteLine("				this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " = value;")
                    Response.WriteLine("			}")
                    Response.WriteLine("		}            ")
                    Response.WriteLine("")
                    Response.WriteLine("		/// <summary>")
                    Response.WriteLine("		/// Indicates that the '" & Parameter.Name & "' parameter value is not supplied and that the default value should be used.")
                    Response.WriteLine("		/// </summary>")
                    ' Sets the flag again; the stored value is kept, but the getter throws until a
                    ' new value is assigned.
                    Response.WriteLine("		public void " & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue() {")
                    Response.WriteLine("")
                    Response.WriteLine("			this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue = true;")
                    Response.WriteLine("		}")
                    Response.WriteLine("")

                ' InputOutput parameters get the same property shape as inputs, but their getter
                ' may first fetch values back from the command.
                Case ParameterDirection.InputOutput

                    Response.WriteLine("		/// <summary>")
                    Response.WriteLine("		/// Sets or returns the value of the stored procedure OUTPUT parameter '@" & ParameterName & "'.")
                    Response.WriteLine("		/// </summary>")
                    Response.WriteLine("		/// <remarks>")
                    Response.WriteLine("		/// <list type=""number"">")
                    Response.WriteLine("		/// <item>")
                    Response.WriteLine("		/// <description>")
                    Response.WriteLine("		/// In SQL Server, this parameter is of type: " & Parameter.SqlFullType)
                    Response.WriteLine("		/// </description>")
                    Response.WriteLine("		/// </item>")
                    Response.WriteLine("		/// <item>")
                    Response.WriteLine("		/// <description>")
                    Response.WriteLine("		/// If this parameter is not set before the stored procedure call occurs, a Null (SQL Server meaning) value")
                    Response.WriteLine("		/// will be supplied to the corresponding parameter when the call is made. If you wish to use")
                    Response.WriteLine("		/// the parameter default value, consider calling the " & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue() method.")
                    Response.WriteLine("		/// </description>")
                    Response.WriteLine("		/// </item>")
                    Response.WriteLine("		/// </list>")
                    Response.WriteLine("		/// </remarks>")
                    Response.WriteLine("		public " & Parameter.DotNetType.FullSqlTypesEquivalent & " " & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " {")
                    Response.WriteLine("")
                    Response.WriteLine("			get {")

                    ' Same lazy fetch as for the return value, with error messages that name this
                    ' parameter.
                    If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsData(StoredProcedure) = True Then

                        Response.WriteLine("				if (!returnValueAvailable) {")
                        Response.WriteLine("")
                        Response.WriteLine("					switch (this.currentExecution) {")
                        Response.WriteLine("					")
                        Response.WriteLine("						case CurrentExecution.SqlDataReader:")
                        Response.WriteLine("							if (this.sqlDataReader.IsClosed) {")
                        Response.WriteLine("")
                        Response.WriteLine("								RetrieveOutputParameters();")
                        Response.WriteLine("							}")
                        Response.WriteLine("							else {")
                        Response.WriteLine("							")
                        Response.WriteLine("								throw new System.InvalidOperationException(""The stored procedure output parameter '" & Parameter.Name & "' has not been populated. You must close the underlying SqlDataReader first !"");")
                        Response.WriteLine("							}")
                        Response.WriteLine("							break;")
                        Response.WriteLine("")

                        If BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsXML(StoredProcedure) Then

                            Response.WriteLine("						case CurrentExecution.XmlReader:")
                            Response.WriteLine("							if (this.xmlReader.ReadState == System.Xml.ReadState.Closed) {")
                            Response.WriteLine("")
                            Response.WriteLine("								RetrieveOutputParameters();")
                            Response.WriteLine("							}")
                            Response.WriteLine("							else {")
                            Response.WriteLine("							")
                            Response.WriteLine("								throw new System.InvalidOperationException(""The stored procedure output parameter '" & Parameter.Name & "' has not been populated. You must close the underlying XmlReader first !"");")
                            Response.WriteLine("							}")
                            Response.WriteLine("							break;")

                        End If

                        Response.WriteLine("					}")
                        Response.WriteLine("				}")
                        Response.WriteLine("")

                    End If

                    ' The flag test comes after the fetch, so after a successful
                    ' RetrieveOutputParameters the flag is already false and the fetched value is
                    ' returned.
                    Response.WriteLine("				if (this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue) {")
                    Response.WriteLine("				")
                    Response.WriteLine("					throw new InvalidOperationException(""This parameter is not assigned and maps to the stored procedure parameter default value."");")
                    Response.WriteLine("				}")
                    Response.WriteLine("				return(this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & ");")
                    Response.WriteLine("			}")
                    Response.WriteLine("")
                    Response.WriteLine("			set {")
                    Response.WriteLine("")
                    ' Same setter rule as for input parameters: assigning marks the value as
                    ' explicit.
                    Response.WriteLine("				this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue = false;")
                    Response.WriteLine("				this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & " = value;")
                    Response.WriteLine("			}")
                    Response.WriteLine("		}")
                    Response.WriteLine("")
                    Response.WriteLine("		/// <summary>")
                    Response.WriteLine("		/// Indicates that the '" & Parameter.Name & "' parameter value is not supplied and that the default value should be used.")
                    Response.WriteLine("		/// </summary>")
                    Response.WriteLine("		public void " & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue() {")
                    Response.WriteLine("")
                    Response.WriteLine("			this.internal_" & BuiltInGroupsExtension.CommonClass.GetParameterName(Parameter) & "_UseDefaultValue = true;")
                    Response.WriteLine("		}")
                    Response.WriteLine("")

            End Select

        Next

        ' Closes the generated class and then the namespace opened at the start.
        Response.WriteLine("  	}")
        Response.WriteLine("}")
        Response.WriteLine("")

    End Sub

End Class
