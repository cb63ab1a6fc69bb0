' Generates the C# source for one table as a sealed, read-only class and writes it line by line to
' Response. The class loads a single row by primary key through the table's select stored
' procedure. CSAbstractClasses first decides whether to generate at all: a table flagged to be
' ignored, or one without a primary key, gets an Ignore status, and a missing select procedure
' gets an Error status. The emitted class holds a reused parameter object and one field per
' column, plus Reset, which clears the fields, and Refresh, which checks the keys, runs the
' procedure and copies the first row into the fields. Any exception becomes an Error status plus a
' dump in the output.
Imports System.Windows.Forms

Imports Olymars.SqlDbScan
Imports Olymars.Executor

Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group3

	''' <summary>
	''' Every outcome is reported through Source.CurrentTemplate's status code and message. Only the
	''' success path writes C# text, apart from the exception dump written by the catch block.
	''' </summary>
	Public Sub CSAbstractClasses(ByVal Table As Olymars.SqlDbScan.Table)

		Try

			' The success message is set first. The Ignore and Error branches below overwrite it,
			' so it survives only when code is actually emitted.
			Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)

			If Table.MustBeIgnored Then
				Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignore
				Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)

			Else
				If Table.HasPrimaryKey Then

					' The class can only load a record if the table's select procedure exists, so
					' that procedure is looked up by its generated name before anything is
					' written.
					Dim RelatedStoredProcedureName As String = GetSqlObjectName(Table, SqlObjectType.SpSelect, False)
					Dim RelatedStoredProcedure As Olymars.SqlDbScan.StoredProcedure = Application.StoredProcedures((RelatedStoredProcedureName))

					' The code treats Nothing as an absent procedure and goes to the Error branch.
					' A table without a primary key gets Ignore instead.
					If Not (RelatedStoredProcedure Is Nothing) Then

						' The same name is used as the type name for both the Params and SPs
						' wrappers in the emitted code, which ties the class to the matching
						' parameter class and procedure class.
						Dim DataClassStoredProcedureName As String = GetDataClassStoredProcedureName(Application, Source, RelatedStoredProcedure, False)

						CSComment(Application, Response, Source, 1, DynamicParameters_Language.ToString(), DynamicParameters_DeveloperAlias)

						Response.WriteLine("using System;")

						' The Params and SPs aliases written here are what the emitted field
						' declarations and the Refresh body refer to.
						Response.WriteLine("using " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ";")
						Response.WriteLine("using Params = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters;")
						Response.WriteLine("using SPs = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures;")

						Response.WriteLine("")
						Response.WriteLine("namespace " & GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & " {")
						Response.WriteLine("")

						Dim bMustOverloadDelete As Boolean = (Table.TablesDependingOnThisTable.Count <> 0)

						Response.WriteLine("	/// <summary>")
						Response.WriteLine("	/// This class allows you to very easily retrieve a record from the [" & Table.Name & "] table.")
						Response.WriteLine("	/// </summary>")
						Response.WriteLine("	[Serializable()]")
						Response.WriteLine("#if OLYMARS_ATTRIBUTE || OLYMARS_DEBUG")
						' The table's Version is emitted as SqlObjectDependancyRevision. Each
						' constructor's OLYMARS_DEBUG block reads it back and compares it with the
						' live schema version. The attribute sits under OLYMARS_ATTRIBUTE or
						' OLYMARS_DEBUG, so it is always present whenever that check is compiled.
						Response.WriteLine("	[" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformation(DeveloperName=""" & DynamicParameters_DeveloperAlias & """, GeneratedOn=""" & DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss") & """, SqlObjectDependancyName=""" & Table.Name & """, SqlObjectDependancyRevision=" & Table.Version & ")]")
						Response.WriteLine("#endif")
						Response.WriteLine("	public sealed class " & GetAbstractClassName(Application, Source, Table, False) & " {")
						Response.WriteLine("")
						' Param is created once in each constructor and reused by every Refresh
						' call on the same instance.
						Response.WriteLine("		Params." & DataClassStoredProcedureName & " Param;")
						' The SqlConnection and transaction constructors change this. The
						' connection-string constructor leaves it true.
						Response.WriteLine("		private bool CloseConnectionAfterUse = true;")
						Response.WriteLine("")
						Response.WriteLine("		/// <summary>")
						Response.WriteLine("		/// Create a new instance of the " & GetAbstractClassName(Application, Source, Table, False) & " class.")
						Response.WriteLine("		/// </summary>")
						Response.WriteLine("		/// <param name=""connectionString"">A valid connection string to the database.</param>")
						' Of the three constructors emitted, this one leaves
						' CloseConnectionAfterUse at true. The connection it sets up is therefore
						' closed and disposed after each Refresh.
						Response.WriteLine("		public " & GetAbstractClassName(Application, Source, Table, False) & "(string connectionString) {")
						Response.WriteLine("")
						' An empty string is accepted here. Only null is rejected.
						Response.WriteLine("			if (connectionString == null) {")
						Response.WriteLine("")
						Response.WriteLine("				throw new ArgumentNullException(""connectionString"", ""connectionString can be an empty string but can not be null."");")
						Response.WriteLine("			}")
						Response.WriteLine("")
						Response.WriteLine("#if OLYMARS_DEBUG")
						' The schema check runs when the OlymarsDebugCheck app setting is missing
						' or equals "True". Any other value switches it off.
						Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
						Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
						Response.WriteLine("")
						Response.WriteLine("				string DebugConnectionString = connectionString;")
						Response.WriteLine("")
						' An empty connection string falls back to the configuration file and then
						' to the registry. These fallbacks apply only to this check; Param is
						' still set up with the connectionString argument as given.
						Response.WriteLine("				if (DebugConnectionString.Length == 0) {")
						Response.WriteLine("")
						Response.WriteLine("					DebugConnectionString = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromConfigurationFile;")
						Response.WriteLine("				}")
						Response.WriteLine("")
						Response.WriteLine("				if (DebugConnectionString.Length == 0) {")
						Response.WriteLine("")
						Response.WriteLine("					DebugConnectionString = " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Information.GetConnectionStringFromRegistry;")
						Response.WriteLine("				}")
						Response.WriteLine("")
						' If all three sources are empty, no check is made and construction goes
						' on.
						Response.WriteLine("				if (DebugConnectionString.Length != 0) {")
						Response.WriteLine("")
						Response.WriteLine("					System.Data.SqlClient.SqlConnection sqlConnection = new System.Data.SqlClient.SqlConnection(DebugConnectionString);")
						Response.WriteLine("					int CurrentRevision;")
						Response.WriteLine("")
						Response.WriteLine("					try {")
						Response.WriteLine("					sqlConnection.Open();")
						Response.WriteLine("")
						Response.WriteLine("					System.Data.SqlClient.SqlCommand sqlCommand = sqlConnection.CreateCommand();")
						Response.WriteLine("")
						Response.WriteLine("					sqlCommand.CommandType = System.Data.CommandType.Text;")
						' The current schema version is read from sysobjects by the table name
						' embedded when the code was generated.
						Response.WriteLine("					sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & Table.Name & "'"";")
						Response.WriteLine("")
						Response.WriteLine("					CurrentRevision = (int)sqlCommand.ExecuteScalar();")
						Response.WriteLine("					}")
						Response.WriteLine("					finally {")
						Response.WriteLine("")
						Response.WriteLine("					sqlConnection.Close();")
						Response.WriteLine("					}")
						Response.WriteLine("")
						' The generated revision comes from the class's own
						' OlymarsInformationAttribute. Any difference from the live version means
						' the table changed after generation, and the constructor throws.
						Response.WriteLine("					int OriginalRevision = ((" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
						Response.WriteLine("					if (CurrentRevision != OriginalRevision) {")
						Response.WriteLine("")
						Response.WriteLine("						throw new System.InvalidOperationException(" & Get_OlyMarsDebug_ErrorMessage(Table) & ");")
						Response.WriteLine("					}")
						Response.WriteLine("				}")
						Response.WriteLine("			}")
						Response.WriteLine("#endif")
						Response.WriteLine("")
						Response.WriteLine("			this.Param = new Params." & DataClassStoredProcedureName & "(true);")
						Response.WriteLine("			this.Param.SetUpConnection(connectionString);")
						Response.WriteLine("		}")
						Response.WriteLine("")
						Response.WriteLine("		/// <summary>")
						Response.WriteLine("		/// Create a new instance of the " & GetAbstractClassName(Application, Source, Table, False) & " class.")
						Response.WriteLine("		/// </summary>")
						Response.WriteLine("		/// <param name=""sqlConnection"">A valid System.Data.SqlClient.SqlConnection to the database.</param>")
						Response.WriteLine("		public " & GetAbstractClassName(Application, Source, Table, False) & "(System.Data.SqlClient.SqlConnection sqlConnection) {")
						Response.WriteLine("")
						Response.WriteLine("			if (sqlConnection == null) {")
						Response.WriteLine("")
						Response.WriteLine("				throw new ArgumentNullException(""sqlConnection"", ""Invalid connection!"");")
						Response.WriteLine("			}")
						Response.WriteLine("")
						Response.WriteLine("#if OLYMARS_DEBUG")
						Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
						Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
						Response.WriteLine("")
						' A closed caller connection is opened only for the query and closed again
						' afterwards. An already-open connection is left open, so the caller gets
						' the connection back in the state it passed in.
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
						Response.WriteLine("				int OriginalRevision = ((" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
						Response.WriteLine("				if (CurrentRevision != OriginalRevision) {")
						Response.WriteLine("")
						Response.WriteLine("					throw new System.InvalidOperationException(" & Get_OlyMarsDebug_ErrorMessage(Table) & ");")
						Response.WriteLine("				}")
						Response.WriteLine("			}")
						Response.WriteLine("#endif")
						Response.WriteLine("")
						Response.WriteLine("			this.Param = new Params." & DataClassStoredProcedureName & "(true);")
						Response.WriteLine("			this.Param.SetUpConnection(sqlConnection);")
						' CloseConnectionAfterUse becomes true only when the connection is not
						' open after setup. A connection the caller passed in already open
						' therefore stays open after Refresh.
						Response.WriteLine("			CloseConnectionAfterUse = (this.Param.SqlConnection.State != System.Data.ConnectionState.Open);")
						Response.WriteLine("		}")
						Response.WriteLine("")
						Response.WriteLine("		/// <summary>")
						Response.WriteLine("		/// Create a new instance of the " & GetAbstractClassName(Application, Source, Table, False) & " class.")
						Response.WriteLine("		/// </summary>")
						Response.WriteLine("		/// <param name=""sqlTransaction"">A valid System.Data.SqlClient.SqlTransaction to the database.</param>")
						Response.WriteLine("		public " & GetAbstractClassName(Application, Source, Table, False) & "(System.Data.SqlClient.SqlTransaction sqlTransaction) {")
						Response.WriteLine("")
						Response.WriteLine("			if (sqlTransaction == null || sqlTransaction.Connection == null) {")
						Response.WriteLine("				throw new ArgumentNullException(""sqlTransaction"", ""Invalid transaction!"");")
						Response.WriteLine("			}")
						Response.WriteLine("")
						Response.WriteLine("#if OLYMARS_DEBUG")
						Response.WriteLine("			object olymarsDebugCheck = System.Configuration.ConfigurationSettings.AppSettings[""OlymarsDebugCheck""];")
						Response.WriteLine("			if (olymarsDebugCheck == null || (string)olymarsDebugCheck == ""True"") {")
						Response.WriteLine("")
						Response.WriteLine("				bool NotAlreadyOpened = false;")
						' As in the SqlConnection constructor, the transaction's connection is
						' opened only if closed, and closed again after the query.
						Response.WriteLine("				if (sqlTransaction.Connection.State == System.Data.ConnectionState.Closed) {")
						Response.WriteLine("")
						Response.WriteLine("					NotAlreadyOpened = true;")
						Response.WriteLine("					sqlTransaction.Connection.Open();")
						Response.WriteLine("				}")
						Response.WriteLine("")
						Response.WriteLine("				System.Data.SqlClient.SqlCommand sqlCommand = sqlTransaction.Connection.CreateCommand();")
						Response.WriteLine("")
						Response.WriteLine("				sqlCommand.CommandType = System.Data.CommandType.Text;")
						Response.WriteLine("				sqlCommand.CommandText = ""Select sysobjects.schema_ver from sysobjects where sysobjects.name = '" & Table.Name & "'"";")
						' The command must be enlisted in the transaction. SqlClient refuses to
						' run a command without it on a connection that has a pending local
						' transaction.
						Response.WriteLine("				sqlCommand.Transaction = sqlTransaction;")
						Response.WriteLine("")
						Response.WriteLine("				int CurrentRevision = (int)sqlCommand.ExecuteScalar();")
						Response.WriteLine("")
						Response.WriteLine("				if (NotAlreadyOpened) {")
						Response.WriteLine("")
						Response.WriteLine("					sqlTransaction.Connection.Close();")
						Response.WriteLine("				}")
						Response.WriteLine("")
						Response.WriteLine("				int OriginalRevision = ((" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute)System.Attribute.GetCustomAttribute(this.GetType(), typeof(" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".OlymarsInformationAttribute), false)).SqlObjectDependancyRevision;")
						Response.WriteLine("				if (CurrentRevision != OriginalRevision) {")
						Response.WriteLine("")
						Response.WriteLine("					throw new System.InvalidOperationException(" & Get_OlyMarsDebug_ErrorMessage(Table) & ");")
						Response.WriteLine("				}")
						Response.WriteLine("			}")
						Response.WriteLine("#endif")
						Response.WriteLine("")
						Response.WriteLine("			this.Param = new Params." & DataClassStoredProcedureName & "(true);")
						Response.WriteLine("			this.Param.SetUpConnection(sqlTransaction);")
						' The transaction owns the connection, so Refresh never closes it.
						Response.WriteLine("			CloseConnectionAfterUse = false;")
						Response.WriteLine("		}")
						Response.WriteLine("")

						' Each column gets a private field and a get-only Col_ property. The only
						' way to fill the fields is Refresh. The description is XML-encoded so
						' that it cannot break the doc comment it is inserted into.
						For Each col As Olymars.SqlDbScan.Column In Table.Columns
							Dim strColumnDescription As String = GetExtendedProperty(col, ExtendedPropertyEnum.Olymars_Description)
							strColumnDescription = EncodeStringForXml(strColumnDescription)

							Response.WriteLine("		private " & col.DotNetType.FullSqlTypesEquivalent & " col_" & GetProperName(col.Name, False) & ";")
							Response.WriteLine("		/// <summary>")
							Response.WriteLine("		/// Returns the value of the " & col.Name & " column.")
							Response.WriteLine("		/// More info on this column: " & strColumnDescription & "")
							Response.WriteLine("		/// </summary>")
							Response.WriteLine("		public " & col.DotNetType.FullSqlTypesEquivalent & " Col_" & GetProperName(col.Name, False) & " {")
							Response.WriteLine("")
							Response.WriteLine("			get {")
							Response.WriteLine("")
							Response.WriteLine("				return (this.col_" & GetProperName(col.Name, False) & ");")
							Response.WriteLine("			}")
							Response.WriteLine("		}")
							Response.WriteLine("")
						Next

						Response.WriteLine("		/// <summary>")
						Response.WriteLine("		/// This method allows to clear all the properties previously loaded by a call to the Refresh method.")
						Response.WriteLine("		/// </summary>")
						Response.WriteLine("		public void Reset() {")
						Response.WriteLine("")
						For Each col As Olymars.SqlDbScan.Column In Table.Columns
							' A System.Object column has no static Null member to assign, so its
							' field is cleared with the null literal. Every other column uses its
							' type's Null value.
							If col.DotNetType.FullSqlTypesEquivalent = "System.Object" Then
								Response.WriteLine("			this.col_" & GetProperName(col.Name, False) & " = null;")
							Else
								Response.WriteLine("			this.col_" & GetProperName(col.Name, False) & " = " & col.DotNetType.FullSqlTypesEquivalent & ".Null;")
							End If
						Next
						Response.WriteLine("		}")
						Response.WriteLine("")
						Response.WriteLine("		/// <summary>")
						Response.WriteLine("		/// Allows you to load a specific record of the [" & Table.Name & "] table.")
						Response.WriteLine("		/// </summary>")
						' The key parameter list is built in Table.PrimaryKeys order. That same
						' order drives the parameter documentation, the null checks and the
						' parameter assignments below.
						Dim PrimaryKeyList As String = ""
						For Each col As Olymars.SqlDbScan.Column In Table.PrimaryKeys
							Dim strColumnDescription As String = GetExtendedProperty(col, ExtendedPropertyEnum.Olymars_Description)
							strColumnDescription = EncodeStringForXml(strColumnDescription)

							Response.WriteLine("		/// <param name=""col_" & GetProperName(col.Name, False) & """>" & strColumnDescription & "</param>")
							PrimaryKeyList &= col.DotNetType.FullSqlTypesEquivalent & " col_" & GetProperName(col.Name, False) & ", "
						Next
						' This drops the trailing ", " left by the loop. For example, keys A and B
						' give "T1 col_A, T2 col_B, ", which trims to "T1 col_A, T2 col_B".
						PrimaryKeyList = PrimaryKeyList.Substring(0, PrimaryKeyList.Length - 2)
						Response.WriteLine("		public bool Refresh(" & PrimaryKeyList & ") {")
						Response.WriteLine("")
						Response.WriteLine("			bool Status;")
						' Reset runs before the key checks. A failed or rejected Refresh therefore
						' never leaves the previous record's values visible.
						Response.WriteLine("			Reset();")
						Response.WriteLine("")
						For Each col As Olymars.SqlDbScan.Column In Table.PrimaryKeys
							' Each key argument must be non-Null. The first Null key throws
							' ArgumentNullException naming that key, before the database is
							' touched.
							Response.WriteLine("			if (col_" & GetProperName(col.Name, False) & ".IsNull) {")
							Response.WriteLine("")
							Response.WriteLine("				throw new ArgumentNullException(""col_" & GetProperName(col.Name, False) & """ , ""The primary key 'col_" & GetProperName(col.Name, False) & "' can not have a Null value!"");")
							Response.WriteLine("			}")
							Response.WriteLine("")
						Next
						Response.WriteLine("")
						For Each col As Olymars.SqlDbScan.Column In Table.PrimaryKeys
							' The key fields are filled from the arguments here and not from the
							' reader. That is why the copy loop further down skips primary key
							' columns.
							Response.WriteLine("			this.col_" & GetProperName(col.Name, False) & " = col_" & GetProperName(col.Name, False) & ";")
						Next
						Response.WriteLine("")
						' Param is shared across calls, so it is reset before the keys are
						' assigned. Otherwise values from an earlier Refresh could carry over.
						Response.WriteLine("			this.Param.Reset();")
						Response.WriteLine("")
						For Each col As Olymars.SqlDbScan.Column In Table.PrimaryKeys
							Response.WriteLine("			this.Param." & GetParameterName(col) & " = this.col_" & GetProperName(col.Name, False) & ";")
						Next
						Response.WriteLine("")
						Response.WriteLine("			System.Data.SqlClient.SqlDataReader DR;")
						' When Execute returns true, Refresh returns false for no row and true
						' once the first row is copied. When it returns false, Refresh throws
						' CustomException.
						Response.WriteLine("			SPs." & DataClassStoredProcedureName & " SP = new SPs." & DataClassStoredProcedureName & "(false);")
						Response.WriteLine("")
						Response.WriteLine("			if (SP.Execute(ref this.Param, out DR)) {")
						Response.WriteLine("")
						Response.WriteLine("				Status = false;")
						' Only the first row is read. Any further rows the procedure returns are
						' ignored.
						Response.WriteLine("				if (DR.Read()) {")
						Response.WriteLine("")
						For Each col As Olymars.SqlDbScan.Column In Table.Columns

							If Not col.IsPrimaryKey Then
								' A DBNull column is skipped, so its field keeps the Null value
								' set by Reset. Columns are read by the ColumnIndex of the
								' procedure wrapper's Resultset1, not by name.
								Response.WriteLine("					if (!DR.IsDBNull(SPs." & DataClassStoredProcedureName & ".Resultset1.Fields.Column_" & GetProperName(col.Name, False) & ".ColumnIndex)) {")
								Response.WriteLine("")

								If col.DotNetType.FullSqlTypesEquivalent = "System.Object" Then
									Response.WriteLine("						this.col_" & GetProperName(col.Name, False) & " = DR.GetValue(SPs." & DataClassStoredProcedureName & ".Resultset1.Fields.Column_" & GetProperName(col.Name, False) & ".ColumnIndex);")
								Else
									' The typed reader method is named after SqlTypesEquivalent. A
									' value of SqlInt32, for instance, would emit DR.GetSqlInt32.
									Response.WriteLine("						this.col_" & GetProperName(col.Name, False) & " = DR.Get" & col.DotNetType.SqlTypesEquivalent & "(SPs." & DataClassStoredProcedureName & ".Resultset1.Fields.Column_" & GetProperName(col.Name, False) & ".ColumnIndex);")
								End If

								Response.WriteLine("					}")
								Response.WriteLine("")
							End If

						Next
						Response.WriteLine("					Status = true;")
						Response.WriteLine("				}")
						Response.WriteLine("")
						' Both branches close the reader before closing the connection. The
						' connection is closed and disposed only when CloseConnectionAfterUse
						' allows it.
						Response.WriteLine("				if (DR != null && !DR.IsClosed) {")
						Response.WriteLine("")
						Response.WriteLine("					DR.Close();")
						Response.WriteLine("				}")
						Response.WriteLine("")
						Response.WriteLine("				if (CloseConnectionAfterUse && SP.Connection != null && SP.Connection.State == System.Data.ConnectionState.Open) {")
						Response.WriteLine("")
						Response.WriteLine("					SP.Connection.Close();")
						Response.WriteLine("					SP.Connection.Dispose();")
						Response.WriteLine("				}")
						Response.WriteLine("")
						Response.WriteLine("				return(Status);")
						Response.WriteLine("			}")
						Response.WriteLine("")
						Response.WriteLine("			else {")
						Response.WriteLine("")
						Response.WriteLine("				if (DR != null && !DR.IsClosed) {")
						Response.WriteLine("")
						Response.WriteLine("					DR.Close();")
						Response.WriteLine("				}")
						Response.WriteLine("")
						' The failure branch releases the reader and the connection in the same
						' way before throwing.
						Response.WriteLine("				if (CloseConnectionAfterUse && SP.Connection != null && SP.Connection.State == System.Data.ConnectionState.Open) {")
						Response.WriteLine("")
						Response.WriteLine("					SP.Connection.Close();")
						Response.WriteLine("					SP.Connection.Dispose();")
						Response.WriteLine("				}")
						Response.WriteLine("")
						' The exception is built from Param and the class name, so the caller gets
						' the parameter values that were sent with the failed call.
						Response.WriteLine("				throw new " & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".CustomException(this.Param, """ & GetAbstractClassName(Application, Source, Table, True) & """, ""Refresh"");")
						Response.WriteLine("			}")
						Response.WriteLine("		}")
						Response.WriteLine("	}")
						Response.WriteLine("}")

					Else
						' A missing select procedure is treated as an Error. A table without a
						' primary key is only an Ignore.
						Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
						Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' stored procedure does not exist and is unfortunately mandatory for this template. As a consequence, no code has been generated.", RelatedStoredProcedureName)
					End If
				Else
					Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignore
					Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no primary key. As a consequence, no code has been generated.", Table.Name)
				End If
			End If

		Catch e As System.Exception

			' The exception text is also written into the output, so the failure shows in the
			' generated text itself.
			Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
			Source.CurrentTemplate.ExecutionStatusMessage = e.Message

			Response.WriteLine()
			Response.WriteLine("*************************")
			Response.WriteLine(" AN EXCEPTION WAS THROWN")
			Response.WriteLine("*************************")
			Response.WriteLine(e.Message)
			Response.WriteLine()
			Response.WriteLine("****************")
			Response.WriteLine(" FULL EXCEPTION")
			Response.WriteLine("****************")
			Response.WriteLine(e.ToString())

			' In design mode the exception is shown in a message box and not propagated. Outside
			' design mode it is thrown again to the caller.
			If (Source.DesignMode) Then
				MessageBox.Show(e.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				Throw e
			End If

		End Try

	End Sub

End Class
