' These Group2 methods write C# source text, one line at a time through Response.WriteLine, for a
' sealed class that runs one stored procedure. CSStoredProcedureHeader opens the namespace and
' class and writes the constructors, the Connection property, the dispose members and
' ResetParameter. CSInitializeConnection, CSDeclarationParameters and CSRetrieveParameters each
' write one private helper: the first opens a connection and prepares the SqlCommand, the second
' adds one SqlParameter per procedure parameter, and the third copies return and output values
' back into the parameters object. Each emitted helper takes the parameters object by ref, returns
' a bool, and records exceptions on that object instead of throwing. The header leaves the
' namespace and class braces open, so output written after these methods must close them.
Imports System
Imports System.Data
Imports Olymars.Executor
Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension.ParameterExtension
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group2
	
	''' <summary>
	''' Writes the opening of the generated file: the namespace line, the class XML documentation
	''' and optional attribute, the class declaration, and the members that do not depend on
	''' parameter values. ResetParameter is the only emitted member that loops over the procedure's
	''' parameters.
	''' </summary>
	Private Sub CSStoredProcedureHeader(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)
           
           Dim currentParameter As Olymars.SqlDbScan.Parameter
           Dim parameterName As String
           Dim optionalAdditionalParameter As Boolean = False
           
           ' The namespace is the configured data-classes namespace with ".StoredProcedures"
           ' appended. For example, a configured value of "App.Data" gives "namespace
           ' App.Data.StoredProcedures {".
           Response.WriteLine("namespace "+GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName")+".StoredProcedures {")
           Response.WriteLine("")

		Response.WriteLine("	/// <summary>")
		Response.WriteLine("	/// This class allows you to execute the '"+StoredProcedure.Name+"' stored procedure;")
		Response.WriteLine("	/// it gives you the ability to:")
		Response.WriteLine("	/// <list type=""bullet"">")
		Response.WriteLine("	/// <item><description>Set all the necessary parameters to execute the stored procedure</description></item>")
		Response.WriteLine("	/// <item><description>To execute the stored procedure</description></item>")
		Response.WriteLine("	/// <item><description>To get back after the execution the return value and all the output parameters value</description></item>")
		Response.WriteLine("	/// </list>")
		Response.WriteLine("	/// </summary>")
		' The attribute is wrapped in #if/#endif, so the consuming project compiles it only when
		' one of the two named symbols is defined.
		Response.WriteLine("#if OLYMARS_ATTRIBUTE || OLYMARS_DEBUG")
           ' GeneratedOn is the current UTC time formatted as yyyy/MM/dd HH:mm:ss. The revision is
           ' written without quotes, so StoredProcedure.Version becomes a numeric literal in the
           ' emitted attribute.
           Response.WriteLine("	[OlymarsInformation(DeveloperName="""+Me.DynamicParameters_DeveloperAlias+""", GeneratedOn="""+System.DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss")+""", SqlObjectDependancyName="""+StoredProcedure.Name+""", SqlObjectDependancyRevision="+StoredProcedure.Version.ToString()+")]")
           Response.WriteLine("#endif")
           
           ' Both branches write the same declaration, a sealed class deriving from
           ' MarshalByRefObject and implementing IDisposable, so the generated class is the same
           ' whether or not the procedure returns data.
           If (StoredProcedureReturnsData(StoredProcedure) = True) Then

               Response.WriteLine("	public sealed class "+GetDataClassStoredProcedureName(Application, Source, StoredProcedure, False)+" : MarshalByRefObject, IDisposable {")
               Response.WriteLine("")
           
           Else
           
               Response.WriteLine("	public sealed class "+GetDataClassStoredProcedureName(Application, Source, StoredProcedure, False)+" : MarshalByRefObject, IDisposable {")
               Response.WriteLine("")
               
           End If
           
           Response.WriteLine("")

           ' The emitted flag defaults to false. The parameterless constructor chains to
           ' this(false), so Execute reports failure through its bool result unless the caller
           ' asks for exceptions.
           Response.WriteLine("		private bool throwExceptionOnExecute = false;")
           Response.WriteLine("")
           Response.WriteLine("		/// <summary>")
           Response.WriteLine("		/// Initializes a new instance of the "+GetDataClassStoredProcedureName(Application, Source, StoredProcedure, False)+" class.")
           Response.WriteLine("		/// By default, no exception will be thrown when you call the Execute method. Instead, a Boolean return status will be returned.")
           Response.WriteLine("		/// </summary>")
           Response.WriteLine("		public "+GetDataClassStoredProcedureName(Application, Source, StoredProcedure, False)+"() : this(false) {")
           Response.WriteLine("")
           Response.WriteLine("		}")
           Response.WriteLine("")
           Response.WriteLine("		/// <summary>")
           Response.WriteLine("		/// Initializes a new instance of the "+GetDataClassStoredProcedureName(Application, Source, StoredProcedure, False)+" class.")
           Response.WriteLine("		/// </summary>")
           Response.WriteLine("		/// <param name=""throwExceptionOnExecute"">True if an exception has to be thrown if the Execute call fails.</param>")
           Response.WriteLine("		public "+GetDataClassStoredProcedureName(Application, Source, StoredProcedure, False)+"(bool throwExceptionOnExecute) {")
           Response.WriteLine("")
           Response.WriteLine("			this.throwExceptionOnExecute = throwExceptionOnExecute;")
           Response.WriteLine("		}")
           Response.WriteLine("")
           ' The emitted sqlConnection field is assigned by InitializeConnection and exposed
           ' read-only through Connection. A caller can therefore inspect the connection actually
           ' used after execution.
           Response.WriteLine("		private System.Data.SqlClient.SqlConnection sqlConnection;")
           Response.WriteLine("		/// <summary>")
           Response.WriteLine("		/// The <see cref=""System.Data.SqlClient.SqlConnection"">System.Data.SqlClient.SqlConnection</see> that was actually used by this class.")
           Response.WriteLine("		/// </summary>")
           Response.WriteLine("		public System.Data.SqlClient.SqlConnection Connection {")
           Response.WriteLine("")
           Response.WriteLine("			get {")
           Response.WriteLine("")
           Response.WriteLine("				return(this.sqlConnection);")
           Response.WriteLine("			}")
           Response.WriteLine("		}")
           Response.WriteLine("")
           Response.WriteLine("		/// <summary>")
           Response.WriteLine("		/// Disposes the current instance of this object.")
           Response.WriteLine("		/// </summary>")
           ' This is the standard dispose pattern. GC.SuppressFinalize stops the finalizer from
           ' also running Dispose(false) after an explicit Dispose call.
           Response.WriteLine("		public void Dispose() {")
           Response.WriteLine("")
           Response.WriteLine("			Dispose(true);")
           Response.WriteLine("			GC.SuppressFinalize(this);")
           Response.WriteLine("		}")
           Response.WriteLine("")
           Response.WriteLine("		/// <summary>")
           Response.WriteLine("		/// This member supports the .NET Framework infrastructure and is not intended to be used directly from your code.")
           Response.WriteLine("		/// </summary>")
           Response.WriteLine("		private void Dispose(bool disposing) {")
           Response.WriteLine("")
           Response.WriteLine("			if (disposing) {")
           Response.WriteLine("")
           Response.WriteLine("			}")
           Response.WriteLine("		}")
           Response.WriteLine("")
           Response.WriteLine("		/// <summary>")
           Response.WriteLine("		/// This member overrides 'Object.Finalize'.")
           Response.WriteLine("		/// </summary>")
           Response.WriteLine("		~"+GetDataClassParameterName(Application, Source, StoredProcedure, False)+"() {")
           Response.WriteLine("")
           Response.WriteLine("			Dispose(false);")
           Response.WriteLine("		}")
           Response.WriteLine("")
           ' The emitted ResetParameter touches only the return-value parameter and sets it to its
           ' SqlTypes Null. Input and output values the caller has set are left alone.
           Response.WriteLine("		private void ResetParameter(ref "+GetDataClassParameterName(Application, Source, StoredProcedure, True)+" parameters) {")
           Response.WriteLine("")
           For Each currentParameter In StoredProcedure.Parameters

               ' Substring(1) drops the leading "@" of the SQL parameter name, so "@Id" becomes
               ' "Id". That shorter form is the suffix of the internal_Set_ member names.
               parameterName = currentParameter.Name.Substring(1)                
               Select Case currentParameter.Direction
                   Case Olymars.SqlDbScan.ParameterDirection.ReturnValue
                       Response.WriteLine("			parameters.internal_Set_"+parameterName+" ("+currentParameter.DotNetType.FullSqlTypesEquivalent+".Null);")
               End Select

           Next
           Response.WriteLine("		}")
           Response.WriteLine("")
           
	End Sub
       
	''' <summary>
	''' Writes InitializeConnection, which resolves a connection from the parameters object's
	''' ConnectionType and returns a SqlCommand set up to call this procedure. It also reports,
	''' through connectionMustBeClosed, whether the helper opened that connection itself.
	''' </summary>
	Private Sub CSInitializeConnection(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)
	
	
           ' sqlCommand is an out parameter, so every path in the emitted body assigns it,
           ' including both catch blocks. connectionMustBeClosed is ref so the caller can learn
           ' whether it is responsible for closing the connection.
           Response.WriteLine("		private bool InitializeConnection(ref "+GetDataClassParameterName(Application, Source, StoredProcedure, True)+" parameters, out System.Data.SqlClient.SqlCommand sqlCommand, ref bool connectionMustBeClosed) {")
           Response.WriteLine("")
           Response.WriteLine("			try {")
           Response.WriteLine("")
           ' The outputs are reset before any check. connectionMustBeClosed starts as true and is
           ' cleared only when an existing connection is found already open.
           Response.WriteLine("				this.sqlConnection = null;")
           Response.WriteLine("				sqlCommand = null;")
           Response.WriteLine("				connectionMustBeClosed = true;")
           Response.WriteLine("")
           ' These three guards reject missing connection information before any switch case runs.
           ' The exception they throw is caught by the generic catch below, so with the default
           ' settings it turns into a false return rather than escaping.
           Response.WriteLine("				if (parameters.ConnectionType == ConnectionType.None) {")
           Response.WriteLine("")
           Response.WriteLine("					throw new InvalidOperationException(""No connection information was supplied. Consider calling the 'SetUpConnection' method of the "+GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName")+".Parameters."+GetDataClassParameterName(Application, Source, StoredProcedure, False)+" object before doing this call."");")
           Response.WriteLine("				}")
           Response.WriteLine("")
           Response.WriteLine("				if (parameters.ConnectionType == ConnectionType.SqlConnection && parameters.SqlConnection == null) {")
           Response.WriteLine("")
           Response.WriteLine("					throw new InvalidOperationException(""No connection information was supplied (SqlConnection == null). Consider calling the 'SetUpConnection' method of the "+GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName")+".Parameters."+GetDataClassParameterName(Application, Source, StoredProcedure, False)+" object before doing this call."");")
           Response.WriteLine("				}")
           Response.WriteLine("")
           Response.WriteLine("				if (parameters.ConnectionType == ConnectionType.SqlTransaction && parameters.SqlTransaction== null) {")
           Response.WriteLine("")
           Response.WriteLine("					throw new InvalidOperationException(""No connection information was supplied (SqlTransaction == null). Consider calling the 'SetUpConnection' method of the "+GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName")+".Parameters."+GetDataClassParameterName(Application, Source, StoredProcedure, False)+" object before doing this call."");")
           Response.WriteLine("				}")
           Response.WriteLine("")
           Response.WriteLine("				switch (parameters.ConnectionType) {")
           Response.WriteLine("")
           ' The connection string is resolved in order: the explicit value on the parameters
           ' object, then the configuration file, then the registry. The registry is consulted
           ' only when the explicit value and the configuration file value are both empty.
           Response.WriteLine("					case ConnectionType.ConnectionString:")
           Response.WriteLine("")
           Response.WriteLine("						string connectionString;")
           Response.WriteLine("				")
           Response.WriteLine("						if (parameters.ConnectionString.Length == 0) {")
           Response.WriteLine("")
           Response.WriteLine("							connectionString = Information.GetConnectionStringFromConfigurationFile;")
           Response.WriteLine("							if (connectionString.Length == 0) {")
           Response.WriteLine("")
           Response.WriteLine("								connectionString = Information.GetConnectionStringFromRegistry;")
           Response.WriteLine("							}")
           Response.WriteLine("						}")
           Response.WriteLine("")
           Response.WriteLine("						else {")
           Response.WriteLine("")
           Response.WriteLine("							connectionString = parameters.ConnectionString;")
           Response.WriteLine("						}")
           Response.WriteLine("")
           ' If all three sources are empty, the emitted code throws. The catch below converts
           ' that exception into a false return with the exception recorded on the parameters
           ' object.
           Response.WriteLine("						if (connectionString.Length == 0) {")
           Response.WriteLine("")
           Response.WriteLine("							throw new System.InvalidOperationException(""No connection information was supplied (ConnectionString == \""\"")! ("+GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName")+".Parameters."+GetDataClassParameterName(Application, Source, StoredProcedure, False)+")"");")
           Response.WriteLine("						}")
           Response.WriteLine("")
           ' The error source is set to ConnectionOpening before Open is called, so a failure to
           ' open is attributed to that stage in the recorded exception information.
           Response.WriteLine("						parameters.internal_SetErrorSource(ErrorSource.ConnectionOpening);")
           Response.WriteLine("						this.sqlConnection = new System.Data.SqlClient.SqlConnection(connectionString);")
           Response.WriteLine("						this.sqlConnection.Open();")
           Response.WriteLine("")
           Response.WriteLine("						sqlCommand = sqlConnection.CreateCommand();")
           Response.WriteLine("						break;")
           Response.WriteLine("")
           ' A connection supplied by the caller is opened only if it is not already open. If it
           ' was already open, connectionMustBeClosed becomes false, so the caller's open
           ' connection is left open after execution.
           Response.WriteLine("					case ConnectionType.SqlConnection:")
           Response.WriteLine("")
           Response.WriteLine("						sqlConnection = parameters.SqlConnection;")
           Response.WriteLine("")
           Response.WriteLine("						if (this.sqlConnection.State != System.Data.ConnectionState.Open) {")
           Response.WriteLine("")
           Response.WriteLine("							this.sqlConnection.Open();")
           Response.WriteLine("						}")
           Response.WriteLine("						else {")
           Response.WriteLine("")
           Response.WriteLine("							connectionMustBeClosed = false;")
           Response.WriteLine("						}")
           Response.WriteLine("						sqlCommand = sqlConnection.CreateCommand();")
           Response.WriteLine("						break;")
           Response.WriteLine("")
           ' With a transaction, the connection comes from SqlTransaction.Connection, which
           ' ADO.NET sets to null once the transaction has been committed or rolled back. That is
           ' why a null value is reported as a transaction that is no longer valid.
           Response.WriteLine("					case ConnectionType.SqlTransaction:")
           Response.WriteLine("")
           Response.WriteLine("						sqlCommand = new System.Data.SqlClient.SqlCommand();")
           Response.WriteLine("						this.sqlConnection = parameters.SqlTransaction.Connection;")
           Response.WriteLine("						if (this.sqlConnection == null) {")
           Response.WriteLine("")
           Response.WriteLine("							throw new InvalidOperationException(""The transaction is no longer valid."");")
           Response.WriteLine("						}")
           Response.WriteLine("")
           Response.WriteLine("						if (this.sqlConnection.State != System.Data.ConnectionState.Open) {")
           Response.WriteLine("						")
           Response.WriteLine("							this.sqlConnection.Open();")
           Response.WriteLine("						}")
           Response.WriteLine("						else {")
           Response.WriteLine("")
           Response.WriteLine("							connectionMustBeClosed = false;")
           Response.WriteLine("						}")
           ' A command enlisted in a transaction must carry both its Connection and its
           ' Transaction. SqlClient rejects executing a command on a connection that has a pending
           ' local transaction unless the transaction is also set on the command.
           Response.WriteLine("						sqlCommand.Connection = sqlConnection;")
           Response.WriteLine("						sqlCommand.Transaction = parameters.SqlTransaction;						break;")
           Response.WriteLine("				}")
           Response.WriteLine("")
           ' The timeout, command type and procedure name are set after the switch, so they apply
           ' whichever of the three connection kinds produced the command.
           Response.WriteLine("				sqlCommand.CommandTimeout = parameters.CommandTimeOut;")
           Response.WriteLine("				sqlCommand.CommandType = System.Data.CommandType.StoredProcedure;")
           Response.WriteLine("				sqlCommand.CommandText = """+StoredProcedure.Name+""";")
           Response.WriteLine("")
           Response.WriteLine("				return(true);")
           Response.WriteLine("			}")
           Response.WriteLine("")
           ' SqlException is caught before System.Exception so that the SQL-specific overload of
           ' internal_UpdateExceptionInformation receives it. Both catches null the outputs and
           ' return false.
           Response.WriteLine("			catch (System.Data.SqlClient.SqlException sqlException) {")
           Response.WriteLine("")
           Response.WriteLine("				sqlConnection = null;")
           Response.WriteLine("				sqlCommand = null;")
           Response.WriteLine("				parameters.internal_UpdateExceptionInformation(sqlException);")
           Response.WriteLine("				return(false);")
           Response.WriteLine("			}")
           Response.WriteLine("")
           Response.WriteLine("			catch (System.Exception exception) {")
           Response.WriteLine("")
           Response.WriteLine("				sqlConnection = null;")
           Response.WriteLine("				sqlCommand = null;")
           Response.WriteLine("				parameters.internal_UpdateExceptionInformation(exception);")
           Response.WriteLine("				return(false);")
           Response.WriteLine("			}")
           Response.WriteLine("		}")
           Response.WriteLine("")
           
	End Sub
       
	''' <summary>
	''' Writes DeclareParameters, which adds one SqlParameter to the command for each procedure
	''' parameter, in the procedure's own order. It sets each parameter's direction and chooses its
	''' value from the parameters object.
	''' </summary>
	Private Sub CSDeclarationParameters(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)

           Dim currentParameter As Olymars.SqlDbScan.Parameter
           Dim parameterName As String
           Dim ExtendedPropertyValue As String

           Response.WriteLine("		private bool DeclareParameters(ref "+GetDataClassParameterName(Application, Source, StoredProcedure, True)+" parameters, ref System.Data.SqlClient.SqlCommand sqlCommand) {")
           Response.WriteLine("")
           Response.WriteLine("			try {")
           Response.WriteLine("")
           Response.WriteLine("				System.Data.SqlClient.SqlParameter sqlParameter;")
           Response.WriteLine("")
           For Each currentParameter In StoredProcedure.Parameters

               parameterName = currentParameter.Name.Substring(1)

               ' The SqlParameter is built from the full SQL name including "@", the SqlDbType
               ' equivalent, and the declared length. For example, "@Name" declared as
               ' nvarchar(50) gets a size of 50.
               Response.WriteLine("				sqlParameter = new System.Data.SqlClient.SqlParameter("""+currentParameter.Name+""", "+currentParameter.DotNetType.FullSqlDbTypeEquivalent+", "+currentParameter.Length.ToString+");")
               If (currentParameter.Direction <> Olymars.SqlDbScan.ParameterDirection.ReturnValue) Then
                   ' SourceColumn is emitted only for parameters that are not the return value,
                   ' and only when the extended property is non-empty.
                   ExtendedPropertyValue = GetExtendedProperty(Application, currentParameter, ExtendedPropertyEnum.Olymars_SqlParameter_SourceColumn, String.Empty, True)
                   If (ExtendedPropertyValue <> String.Empty) Then
                       Response.WriteLine("				sqlParameter.SourceColumn = """+ExtendedPropertyValue+""";")
                   End If
               End If

               Select Case currentParameter.Direction
                   Case Olymars.SqlDbScan.ParameterDirection.ReturnValue
                       ' The return value is marked nullable and starts as DBNull.
                       ' RetrieveParameters then reads a real value only if the procedure returned
                       ' one.
                       Response.WriteLine("				sqlParameter.Direction = System.Data.ParameterDirection.ReturnValue;")
                       Response.WriteLine("				sqlParameter.IsNullable = true;")
                       Response.WriteLine("				sqlParameter.Value = System.DBNull.Value;")
                   Case Olymars.SqlDbScan.ParameterDirection.[Input]
                       Response.WriteLine("				sqlParameter.Direction = System.Data.ParameterDirection.Input;")
                       ' When the caller chose the procedure's default, Value is set to null
                       ' rather than DBNull. SqlClient does not send a parameter whose Value is
                       ' null, so the server-side default applies.
                       Response.WriteLine("				if (parameters.internal_"+GetParameterName(currentParameter)+"_UseDefaultValue) {")
                       Response.WriteLine("")
                       Response.WriteLine("					sqlParameter.Value = null;				")
                       Response.WriteLine("				}")
                       ' A System.Object parameter has no IsNull member, so the emitted test is a
                       ' reference comparison with null. For every other type, the SqlTypes
                       ' value's IsNull property is used.
                       If (currentParameter.DotNetType.FullSqlTypesEquivalent = "System.Object") Then
                           Response.WriteLine("				else if (parameters."+GetParameterName(currentParameter)+" != null) {")
                       Else
                           Response.WriteLine("				else if (!parameters."+GetParameterName(currentParameter)+".IsNull) {")
                       End If
                       Response.WriteLine("")
                       Response.WriteLine("					sqlParameter.Value = parameters."+GetParameterName(currentParameter)+";")
                       Response.WriteLine("				}")
                       ' A null value that is not a request for the default is sent as DBNull,
                       ' which passes SQL NULL to the procedure.
                       Response.WriteLine("				else {")
                       Response.WriteLine("")
                       Response.WriteLine("					sqlParameter.IsNullable = true;")
                       Response.WriteLine("					sqlParameter.Value = System.DBNull.Value;")
                       Response.WriteLine("				}")
                   ' InputOutput parameters use the same value rules as Input parameters. Only the
                   ' direction differs, and that direction lets RetrieveParameters read a value
                   ' back from them.
                   Case Olymars.SqlDbScan.ParameterDirection.[InputOutput]
                       Response.WriteLine("				sqlParameter.Direction = System.Data.ParameterDirection.InputOutput;")
                       Response.WriteLine("				if (parameters.internal_"+GetParameterName(currentParameter)+"_UseDefaultValue) {")
                       Response.WriteLine("")
                       Response.WriteLine("					sqlParameter.Value = null;				")
                       Response.WriteLine("				}")
                       If (currentParameter.DotNetType.FullSqlTypesEquivalent = "System.Object") Then
                           Response.WriteLine("				else if (parameters."+GetParameterName(currentParameter)+" != null) {")
                       Else
                           Response.WriteLine("				else if (!parameters."+GetParameterName(currentParameter)+".IsNull) {")
                       End If
                       Response.WriteLine("")
                       Response.WriteLine("					sqlParameter.Value = parameters."+GetParameterName(currentParameter)+";")
                       Response.WriteLine("				}")
                       Response.WriteLine("				else {")
                       Response.WriteLine("")
                       Response.WriteLine("					sqlParameter.IsNullable = true;")
                       Response.WriteLine("					sqlParameter.Value = System.DBNull.Value;")
                       Response.WriteLine("				}")
               End Select
               
               Response.WriteLine("				sqlCommand.Parameters.Add(sqlParameter);")
               Response.WriteLine("")
           Next
           Response.WriteLine("")
           Response.WriteLine("				return(true);")
           Response.WriteLine("")
           Response.WriteLine("			}")
           Response.WriteLine("")
           Response.WriteLine("			catch (System.Data.SqlClient.SqlException sqlException) {")
           Response.WriteLine("")
           Response.WriteLine("				parameters.internal_UpdateExceptionInformation(sqlException);")
           Response.WriteLine("				return(false);")
           Response.WriteLine("			}")
           Response.WriteLine("")
           Response.WriteLine("			catch (System.Exception exception) {")
           Response.WriteLine("")
           Response.WriteLine("				parameters.internal_UpdateExceptionInformation(exception);")
           Response.WriteLine("				return(false);")
           Response.WriteLine("			}")
           Response.WriteLine("		}")
           Response.WriteLine("")

           
	End Sub
       
	''' <summary>
	''' Writes RetrieveParameters, which runs after execution and copies the return value and each
	''' InputOutput value from the command back into the parameters object.
	''' </summary>
	Private Sub CSRetrieveParameters(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)

           Dim currentParameter As Olymars.SqlDbScan.Parameter
           Dim parameterName As String
           Dim fullSqlTypesEquivalent As String
           Dim fullLanguageTypesEquivalent As String
	
           Response.WriteLine("		private bool RetrieveParameters(ref "+GetDataClassParameterName(Application, Source, StoredProcedure, True)+" parameters, ref System.Data.SqlClient.SqlCommand sqlCommand) {")
           Response.WriteLine("")
           Response.WriteLine("			try {")
           Response.WriteLine("")
           For Each currentParameter In StoredProcedure.Parameters
               parameterName = currentParameter.Name.Substring(1)
               fullSqlTypesEquivalent = currentParameter.DotNetType.FullSqlTypesEquivalent
               fullLanguageTypesEquivalent = currentParameter.DotNetType.FullCommonTypeSystemEquivalent
               ' Array CLR types get "[]" appended, so a type reported as System.Byte with the
               ' array flag set becomes System.Byte[]. That form is used as the fallback cast
               ' target.
               If (currentParameter.DotNetType.CtsTypeIsAnArray = True) Then
               
                   fullLanguageTypesEquivalent = fullLanguageTypesEquivalent+"[]"
                   
               End If
               Select Case currentParameter.Direction
                   Case Olymars.SqlDbScan.ParameterDirection.ReturnValue
                       ' The return value is cast to its CLR type and passed to internal_Set_.
                       ' DBNull becomes the SqlTypes Null, the same value ResetParameter writes.
                       Response.WriteLine("				if (sqlCommand.Parameters[""@"+parameterName+"""].Value != System.DBNull.Value) {")
                       Response.WriteLine("")
                       Response.WriteLine("					parameters.internal_Set_"+parameterName+" (("+currentParameter.DotNetType.FullCommonTypeSystemEquivalent+")sqlCommand.Parameters[""@"+parameterName+"""].Value);")
                       Response.WriteLine("				}")
                       Response.WriteLine("				else {")
                       Response.WriteLine("")
                       Response.WriteLine("					parameters.internal_Set_"+parameterName+" ("+currentParameter.DotNetType.FullSqlTypesEquivalent+".Null);")
                       Response.WriteLine("				}")
                       Response.WriteLine("")
                   ' Input parameters emit nothing here. A VB Case does not fall through, so this
                   ' empty branch means input values are never read back.
                   Case Olymars.SqlDbScan.ParameterDirection.[Input]
                   Case Olymars.SqlDbScan.ParameterDirection.InputOutput
                       Response.WriteLine("				if (sqlCommand.Parameters[""@"+parameterName+"""].Value != System.DBNull.Value) {")
                       Response.WriteLine("")
                       ' The emitted code first casts to the SqlTypes type. When the boxed value
                       ' is a plain CLR type such as int, casting it to SqlInt32 throws
                       ' InvalidCastException, and the second cast to the CLR type, for example
                       ' System.Int32, is used instead.
                       Response.WriteLine("						try {")
                       Response.WriteLine("")
                       Response.WriteLine("							parameters."+GetParameterName(currentParameter)+" = ("+fullSqlTypesEquivalent+")sqlCommand.Parameters[""@"+parameterName+"""].Value;")
                       Response.WriteLine("						}")
                       Response.WriteLine("						catch (System.InvalidCastException) {")
                       Response.WriteLine("")
                       Response.WriteLine("							parameters."+GetParameterName(currentParameter)+" = ("+fullLanguageTypesEquivalent+")sqlCommand.Parameters[""@"+parameterName+"""].Value;")
                       Response.WriteLine("						}")
                       Response.WriteLine("				}")
                       Response.WriteLine("				else {")
                       Response.WriteLine("")
                       ' An output that came back as DBNull is stored as the SqlTypes Null of the
                       ' parameter's type.
                       Response.WriteLine("					parameters."+GetParameterName(currentParameter)+" = "+currentParameter.DotNetType.FullSqlTypesEquivalent+".Null;")
                       Response.WriteLine("				}")
                       ' The use-default flag is cleared after each read-back. A later execution
                       ' with the same parameters object then sends the returned value instead of
                       ' asking for the procedure's default again.
                       Response.WriteLine("				parameters.internal_"+GetParameterName(currentParameter)+"_UseDefaultValue = false;")
                       Response.WriteLine("")
               End Select
           Next
           Response.WriteLine("				return(true);")
           Response.WriteLine("			}")
           Response.WriteLine("")
           ' The two catches follow the same scheme as the other helpers: the SQL-specific
           ' exception first, then any other exception. Each records the error on the parameters
           ' object and returns false.
           Response.WriteLine("			catch (System.Data.SqlClient.SqlException sqlException) {")
           Response.WriteLine("")
           Response.WriteLine("				parameters.internal_UpdateExceptionInformation(sqlException);")
           Response.WriteLine("				return(false);")
           Response.WriteLine("			}")
           Response.WriteLine("")
           Response.WriteLine("			catch (System.Exception exception) {")
           Response.WriteLine("")
           Response.WriteLine("				parameters.internal_UpdateExceptionInformation(exception);")
           Response.WriteLine("				return(false);")
           Response.WriteLine("			}")
           Response.WriteLine("		}")
           Response.WriteLine("")
           
	End Sub
       
End Class
