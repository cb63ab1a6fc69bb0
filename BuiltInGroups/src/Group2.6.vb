' Emits C# source text through Response for generated data-access code. CSFieldsClass and
' CSExecuteWithNOReturns write fragments meant to sit inside an enclosing class body: they start
' at two tabs of indentation and use members such as ResetParameter, InitializeConnection,
' sqlConnection and throwExceptionOnExecute that they do not write themselves. CSVersion and
' CSCustomException each write a whole file, whose relative path comes from the matching _GetName
' function. Both whole-file generators first set a success message on Source.CurrentTemplate.
' Their Catch blocks then overwrite that status and write the exception text into the output.
Partial Public Class Group2

#Region " CSFieldsClass "
	''' <summary>
	''' For each resultset, writes a class ResultsetN holding a nested Fields class. Fields holds
	''' one class per field, each exposing ColumnName and ColumnIndex constants. Callers can then
	''' address a column by a compile-time name instead of a literal index or string.
	''' </summary>
	Private Sub CSFieldsClass(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)

		For Each resultset As Olymars.SqlDbScan.Resultset In StoredProcedure.Resultsets

			' These locals are declared with initializers inside the For Each, so they restart for
			' each resultset. That means unnamed-column numbering and duplicate counting never
			' carry over from one resultset to the next.
			Dim i As Integer = 0
			Dim j As Integer = 0
			Dim k As Integer = 0
			Dim field As Olymars.SqlDbScan.Field = Nothing
			Dim doubleNameCounter As Integer = 0
			Dim eltName As String = Nothing
			Dim eltDescription As String = Nothing

			Response.WriteLine(vbTab & vbTab & "/// <summary>")
			Response.WriteLine(vbTab & vbTab & "/// This class allows to easily retrieve the name or index of all the fields")
			' Resultset indexes are zero-based, so 1 is added for display and naming: Index 0
			' produces Resultset1 here and on the class line below.
			Response.WriteLine(vbTab & vbTab & "/// of the resulset #" & Convert.ToString(resultset.Index + 1) & " existing in the Dataset or the SqlDatReader returned by")
			Response.WriteLine(vbTab & vbTab & "/// the Execute method of the '" & StoredProcedure.Name & "' class.")
			Response.WriteLine(vbTab & vbTab & "/// </summary>")
			Response.WriteLine(vbTab & vbTab & "public sealed class Resultset" & Convert.ToString(resultset.Index + 1) & " {")
			Response.WriteLine("")

			Response.WriteLine("")

			Response.WriteLine(vbTab & vbTab & vbTab & "/// <summary>")
			Response.WriteLine(vbTab & vbTab & vbTab & "/// This collection provides the fields collection for this resultset.")
			Response.WriteLine(vbTab & vbTab & vbTab & "/// </summary>")
			Response.WriteLine(vbTab & vbTab & vbTab & "public sealed class Fields {")
			Response.WriteLine("")

			' i counts only the unnamed fields met so far. The first blank name becomes
			' Column_UnknownName1, the second Column_UnknownName2, whatever their positions among
			' named fields.
			i = 0
			For j = 0 To resultset.Fields.Count - 1

				field = resultset.Fields(j)
				doubleNameCounter = 0
				' A name that is empty or whitespace-only gets a synthetic class name. Its
				' description stays empty, so its generated ColumnName constant is the empty
				' string.
				If field.Name.Trim() = String.Empty Then

					i += 1
					eltName = String.Format("Column_UnknownName{0}", i)
					eltDescription = ""
				Else

					' Counts how many earlier fields in the same resultset carry exactly the same
					' raw name. Only positions before j are scanned, so the first occurrence
					' always gets a count of 0.
					If j > 0 Then

						For k = 0 To j - 1

							If resultset.Fields(j).Name = resultset.Fields(k).Name Then

								doubleNameCounter += 1
							End If
						Next
					End If

					eltName = "Column_" & BuiltInGroupsExtension.CommonClass.GetProperName(field.Name, False)
					' A repeat receives a suffix of count plus one. With fields A, B, A the
					' generated classes are Column_A, Column_B and Column_A_2, and a third A would
					' become Column_A_3. Without this, the emitted nested classes would collide.
					If doubleNameCounter <> 0 Then

						eltName &= String.Format("_{0}", doubleNameCounter + 1)
					End If
					' The unaltered field name is kept as the description and as the ColumnName
					' value, while the class name uses the GetProperName form.
					eltDescription = field.Name
				End If

				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "/// <summary>")
				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "/// Allows to get the Index and Name of the field " & eltDescription & " via shared members")
				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "/// </summary>")
				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "public sealed class " & eltName & " {")
				Response.WriteLine("")

				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "/// <summary>")
				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "/// Returns """ & eltDescription & """")
				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "/// </summary>")
				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "public const System.String ColumnName = """ & eltDescription & """;")

				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "/// <summary>")
				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "/// Returns " & field.Index)
				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "/// </summary>")
				' ColumnIndex takes the field's own Index rather than the loop position j. The
				' integer is turned into text by the & concatenation.
				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "public const System.Int32 ColumnIndex = " & field.Index & ";")

				Response.WriteLine("")

				Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
				Response.WriteLine("")
			Next

			' Closes the Fields class first and then ResultsetN, matching the two opening braces
			' written before the field loop.
			Response.WriteLine(vbTab & vbTab & vbTab & "}")
			Response.WriteLine(vbTab & vbTab & "}")
			Response.WriteLine("")
		Next
	End Sub
#End Region

#Region " CSExecuteWithNOReturns "
	''' <summary>
	''' Writes an Execute(ref parameters) method that runs the procedure with ExecuteNonQuery, so no
	''' result set is read. It returns true only when every stage succeeds. The parameter type name
	''' comes from GetDataClassParameterName.
	''' </summary>
	Private Sub CSExecuteWithNOReturns(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)

		Response.WriteLine(vbTab & vbTab & "/// <summary>")
		Response.WriteLine(vbTab & vbTab & "/// This method allows you to execute the [" & StoredProcedure.Name & "] stored procedure.")
		Response.WriteLine(vbTab & vbTab & "/// </summary>")
		Response.WriteLine(vbTab & vbTab & "/// <param name=""parameters"">")
		Response.WriteLine(vbTab & vbTab & "/// Contains all the necessary information to execute correctly the stored procedure, i.e. ")
		Response.WriteLine(vbTab & vbTab & "/// the database connection to use and all the necessary input parameters to be supplied")
		Response.WriteLine(vbTab & vbTab & "/// for this stored procedure execution. After the execution, this object will allow you")
		Response.WriteLine(vbTab & vbTab & "/// to retrieve back the stored procedure return value and all the output parameters.")
		Response.WriteLine(vbTab & vbTab & "/// </param>")
		Response.WriteLine(vbTab & vbTab & "/// <returns>True if the call was successful. Otherwise, it returns False.</returns>")
		Response.WriteLine(vbTab & vbTab & "public bool Execute(ref " & BuiltInGroupsExtension.CommonClass.GetDataClassParameterName(Application, Source, StoredProcedure, True) & " parameters) {")
		Response.WriteLine("")

		Response.WriteLine(vbTab & vbTab & vbTab & "System.Data.SqlClient.SqlCommand sqlCommand = null;")
		Response.WriteLine(vbTab & vbTab & vbTab & "System.Boolean returnStatus = false;")
		' connectionMustBeClosed starts true and is passed by ref to InitializeConnection, which
		' may change it. The finally block reads it to decide whether this method owns closing the
		' connection.
		Response.WriteLine(vbTab & vbTab & vbTab & "System.Boolean connectionMustBeClosed = true;")
		Response.WriteLine("")

		Response.WriteLine(vbTab & vbTab & vbTab & "try {")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "ResetParameter(ref parameters);")
		Response.WriteLine("")
		' Before each stage the error source is set to that stage, so a failure is attributed to
		' the stage in progress. The order is ConnectionInitialization, ParametersSetting,
		' QueryExecution, then ParametersRetrieval.
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "parameters.internal_SetErrorSource(ErrorSource.ConnectionInitialization);")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "returnStatus = InitializeConnection(ref parameters, out sqlCommand, ref connectionMustBeClosed);")
		' An early return(false) inside try still runs the finally block, so the command and
		' connection cleanup happens on these paths too.
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (!returnStatus) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "return(false);")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "parameters.internal_SetErrorSource(ErrorSource.ParametersSetting);")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "returnStatus = DeclareParameters(ref parameters, ref sqlCommand);")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (!returnStatus) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "return(false);")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "parameters.internal_SetErrorSource(ErrorSource.QueryExecution);")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "sqlCommand.ExecuteNonQuery();")
		Response.WriteLine("                ")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "parameters.internal_SetErrorSource(ErrorSource.ParametersRetrieval);")
		' The result of RetrieveParameters becomes the method's result on the normal path. Output
		' values and the return value are read back into parameters only after ExecuteNonQuery
		' completes.
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "returnStatus = RetrieveParameters(ref parameters, ref sqlCommand);")
		Response.WriteLine(vbTab & vbTab & vbTab & "}")
		Response.WriteLine("")

		' The SqlException catch must come before the System.Exception catch, because C# rejects a
		' more general catch placed ahead of a more specific one. Here the error source keeps the
		' stage that failed, whereas the general catch replaces it with ErrorSource.Other.
		Response.WriteLine(vbTab & vbTab & vbTab & "catch (System.Data.SqlClient.SqlException sqlException) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "parameters.internal_UpdateExceptionInformation(sqlException);")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "returnStatus = false;")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (this.throwExceptionOnExecute) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "throw sqlException;")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine(vbTab & vbTab & vbTab & "}")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & "catch (System.Exception exception) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "parameters.internal_UpdateExceptionInformation(exception);")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "returnStatus = false;")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "parameters.internal_SetErrorSource(ErrorSource.Other);")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (this.throwExceptionOnExecute) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "throw exception;")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine(vbTab & vbTab & vbTab & "}")
		Response.WriteLine("")
		' The command is disposed whenever it was created. The connection is closed and disposed
		' only when parameters carries no SqlTransaction, the connection is open, and
		' connectionMustBeClosed is still true. This leaves a transaction's connection open for
		' its owner.
		Response.WriteLine(vbTab & vbTab & vbTab & "finally {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (sqlCommand != null) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "sqlCommand.Dispose();")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (parameters.SqlTransaction == null) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (this.sqlConnection != null && connectionMustBeClosed && this.sqlConnection.State == System.Data.ConnectionState.Open) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "this.sqlConnection.Close();")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "this.sqlConnection.Dispose();")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine("")
		' On success the error source is reset to NoError. On failure with throwExceptionOnExecute
		' set, the exception stored in parameters is thrown: the SqlException when present,
		' otherwise OtherException.
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (returnStatus) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "parameters.internal_SetErrorSource(ErrorSource.NoError);")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "else {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (this.throwExceptionOnExecute) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (parameters.SqlException != null) {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "throw parameters.SqlException;")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "else {")
		Response.WriteLine("")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "throw parameters.OtherException;")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
		Response.WriteLine(vbTab & vbTab & vbTab & "}")
		Response.WriteLine(vbTab & vbTab & vbTab & "return(returnStatus);")
		Response.WriteLine("       ")
		Response.WriteLine(vbTab & vbTab & "}")
		Response.WriteLine("")
	End Sub
#End Region

#Region " CSVersion "
	''' <summary>
	''' Relative path of the generated file, with backslash separators, paired with CSVersion below.
	''' </summary>
	Public Function CSVersion_GetName() As String

		Return "Version\CS\Version.cs"
	End Function

	Public Sub CSVersion()

		' The success message is set first as the default. The Catch block replaces it together
		' with the status code if anything fails.
		Try

			' Set default status information specially set by this template
			Source.CurrentTemplate.ExecutionStatusMessage = "The class was successfully generated."

			' Writes the standard header comment at level 1, using the selected language and
			' developer alias.
			BuiltInGroupsExtension.CommonClass.CSComment(Application, Response, Source, 1, DynamicParameters_Language.ToString(), DynamicParameters_DeveloperAlias)

			Response.WriteLine("using System;")
			Response.WriteLine("using System.Reflection;")

			Response.WriteLine("[assembly: AssemblyTitle("""")]")
			Response.WriteLine("[assembly: AssemblyDescription("""")]")
			Response.WriteLine("[assembly: AssemblyConfiguration("""")]")
			Response.WriteLine("[assembly: AssemblyCompany("""")]")
			Response.WriteLine("[assembly: AssemblyProduct("""")]")
			Response.WriteLine("[assembly: AssemblyCopyright("""")]")
			Response.WriteLine("[assembly: AssemblyTrademark("""")]")

			Response.WriteLine("[assembly: AssemblyCulture("""")]" & vbTab & vbTab)

			' Assembly version will 'always' be based on Major/Minor numbers and both the Build and Revision numbers
			' will be automatically generated during compilation by using the '*', i.e.:
			' x.x.*
			Response.WriteLine("[assembly: AssemblyVersion(""1.0.*"")]")
			' The generated assembly names PublicKey.snk as its key file and is delay-signed, so
			' compiling it requires that file to be reachable by the compiler.
			Response.WriteLine("[assembly: AssemblyKeyFile(""PublicKey.snk"")]")
			Response.WriteLine("[assembly: AssemblyDelaySignAttribute(true)]")
			' CLSCompliant(true) makes the compiler warn about any public member of the generated
			' assembly that is not CLS-compliant.
			Response.WriteLine("[assembly: CLSCompliant(true)]")

		Catch e As Exception

			' Set template execution information
			Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.SpecializedError
			' The status code marks a specialized error, and the exception message becomes the
			' status shown for this template.
			Source.CurrentTemplate.ExecutionStatusMessage = e.Message

			' The exception text is written into the generated output itself, so the produced file
			' shows what went wrong.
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

			' In design mode the error is shown in a message box and not propagated. Otherwise it
			' is rethrown to the caller. Throw e restarts the stack trace at this line, whereas
			' the bare Throw in CSCustomException keeps the original one.
			If Source.DesignMode Then

				System.Windows.Forms.MessageBox.Show(e.ToString(), "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
			Else

				Throw e
			End If
		End Try
	End Sub
#End Region

#Region " CSCustomException "
	''' <summary>
	''' Relative path of the generated file, paired with CSCustomException below.
	''' </summary>
	Public Function CSCustomException_GetName() As String

		Return "DataClasses\CS\Common\CustomException.cs"
	End Function

	''' <summary>
	''' Writes a CustomException class that records the IParameter in use and the class and method
	''' names where it was raised. All three are exposed through read-only properties.
	''' </summary>
	Public Sub CSCustomException()

		Try

			' Set default status information specially set by this template
			Source.CurrentTemplate.ExecutionStatusMessage = "The class was successfully generated."

			BuiltInGroupsExtension.CommonClass.CSComment(Application, Response, Source, 1, DynamicParameters_Language.ToString(), DynamicParameters_DeveloperAlias)

			' The namespace comes from the setting key Olymars/DataClassesNamespaceName. No using
			' directives are written, so the unqualified IParameter must resolve from this
			' namespace or one that encloses it.
			Response.WriteLine("namespace " & BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & " {")
			Response.WriteLine("")
			Response.WriteLine(vbTab & "/// <summary>")
			' The database name is passed through GetProperName only to build this doc-comment
			' text.
			Response.WriteLine(vbTab & "/// Represents a custom exception. This exception can be thrown by any class of the " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & " namespace.")
			Response.WriteLine(vbTab & "/// </summary>")
			Response.WriteLine(vbTab & "public sealed class CustomException : System.Exception" & vbTab & "{")
			Response.WriteLine("")
			Response.WriteLine(vbTab & vbTab & "private IParameter parameter;")
			Response.WriteLine(vbTab & vbTab & "private string className;")
			Response.WriteLine(vbTab & vbTab & "private string methodName;")
			Response.WriteLine(vbTab & vbTab)
			Response.WriteLine(vbTab & vbTab & "/// <summary>")
			Response.WriteLine(vbTab & vbTab & "/// Initializes a new instance of the CustomException class.")
			Response.WriteLine(vbTab & vbTab & "/// </summary>")
			Response.WriteLine(vbTab & vbTab & "/// <param name=""parameter"">IParameter object involved when the exception has been thrown.</param>")
			Response.WriteLine(vbTab & vbTab & "/// <param name=""className"">Name of the class where the exception has been thrown.</param>")
			Response.WriteLine(vbTab & vbTab & "/// <param name=""methodName"">Name of the method where the exception has been thrown.</param>")
			' The constructor only stores its three arguments. Nothing in the generated class
			' changes them afterward.
			Response.WriteLine(vbTab & vbTab & "public CustomException(IParameter parameter, string className, string methodName) {")
			Response.WriteLine("")
			Response.WriteLine(vbTab & vbTab & vbTab & "this.parameter = parameter;")
			Response.WriteLine(vbTab & vbTab & vbTab & "this.className = className;")
			Response.WriteLine(vbTab & vbTab & vbTab & "this.methodName = methodName;")
			Response.WriteLine(vbTab & vbTab & "}")
			Response.WriteLine(vbTab & vbTab)
			Response.WriteLine(vbTab & vbTab & "/// <summary>")
			Response.WriteLine(vbTab & vbTab & "/// IParameter object involved when the exception has been thrown.")
			Response.WriteLine(vbTab & vbTab & "/// </summary>")
			Response.WriteLine(vbTab & vbTab & "public IParameter Parameter {")
			Response.WriteLine("")
			Response.WriteLine(vbTab & vbTab & vbTab & "get {")
			Response.WriteLine("")
			Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "return(this.parameter);")
			Response.WriteLine(vbTab & vbTab & vbTab & "}")
			Response.WriteLine(vbTab & vbTab & "}")
			Response.WriteLine("")
			Response.WriteLine(vbTab & vbTab & "/// <summary>")
			Response.WriteLine(vbTab & vbTab & "/// Name of the class where the exception has been thrown.")
			Response.WriteLine(vbTab & vbTab & "/// </summary>")
			Response.WriteLine(vbTab & vbTab & "public string ClassName {")
			Response.WriteLine("")
			Response.WriteLine(vbTab & vbTab & vbTab & "get {")
			Response.WriteLine("")
			Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "return(this.className);")
			Response.WriteLine(vbTab & vbTab & vbTab & "}")
			Response.WriteLine(vbTab & vbTab & "}")
			Response.WriteLine("")
			Response.WriteLine(vbTab & vbTab & "/// <summary>")
			Response.WriteLine(vbTab & vbTab & "/// Name of the method where the exception has been thrown.")
			Response.WriteLine(vbTab & vbTab & "/// </summary>")
			Response.WriteLine(vbTab & vbTab & "public string MethodName {")
			Response.WriteLine("")
			Response.WriteLine(vbTab & vbTab & vbTab & "get {")
			Response.WriteLine("")
			Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "return(this.methodName);")
			Response.WriteLine(vbTab & vbTab & vbTab & "}")
			Response.WriteLine(vbTab & vbTab & "}")
			Response.WriteLine(vbTab & "}")
			Response.WriteLine("}")
		Catch e As Exception

			' Set template execution information
			Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.SpecializedError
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

			' Same policy as CSVersion: show the error in design mode, and otherwise rethrow with
			' a bare Throw, which keeps the original stack trace.
			If Source.DesignMode Then

				System.Windows.Forms.MessageBox.Show(e.ToString(), "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
			Else

				Throw
			End If
		End Try
	End Sub
#End Region
End Class
