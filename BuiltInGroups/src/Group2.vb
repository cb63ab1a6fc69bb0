' Produces code-generator outputs for the scanned database. Each output has a _GetName function
' that gives its label or relative path, and a matching Sub that writes the content line by line
' to Response and reports the result through Source.CurrentTemplate's status code and message. The
' outputs are an extended-properties pass per stored procedure, a C# data class per procedure, and
' a Compile.bat that builds the generated C# files into one library; one more name points to a
' shared CommonClass.cs. The constructor stores the generator objects and two dynamic parameters
' that the methods read. Every generating Sub handles errors the same way: mark the template
' Break, dump the exception to Response, then show it in design mode or rethrow it.
#Region " Imports "

Imports System.Windows.Forms
Imports BuiltInGroupsExtension

#End Region

Partial Public Class Group2

#Region " Constructor "

    ''' <summary>
    ''' Application supplies the scanned database, its stored procedures and a Session store that
    ''' lasts across calls. Response is the single output stream every writer appends to. Source
    ''' carries the current template's status and the design-mode flag.
    ''' </summary>
    Private Application As Olymars.SqlDbScan.Application
    Private Response As Olymars.Executor.Response
    Private Source As Olymars.Executor.Source

    ''' <summary>
    ''' Language and developer alias are passed unchanged to CommonClass.CSComment when the C# file
    ''' header is written.
    ''' </summary>
    Private DynamicParameters_Language As String
    Private DynamicParameters_DeveloperAlias As String

    ''' <summary>
    ''' Only stores references; nothing is generated until a _GetName or generator method is called.
    ''' </summary>
    Public Sub New(ByVal Application As Olymars.SqlDbScan.Application, ByVal Response As Olymars.Executor.Response, ByVal Source As Olymars.Executor.Source, ByVal DynamicParameters_Language As String, ByVal DynamicParameters_DeveloperAlias As String)
        MyBase.New()

        Me.Application = Application
        Me.Response = Response
        Me.Source = Source

        Me.DynamicParameters_Language = DynamicParameters_Language
        Me.DynamicParameters_DeveloperAlias = DynamicParameters_DeveloperAlias
    End Sub

#End Region

#Region " StoredProcedureExtendedPropertiesSetter "

    Public Function StoredProcedureExtendedPropertiesSetter_GetName(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure) As String

        ' Get the namespace
        If Application.Session("Group2:CheckNamespace") Is Nothing Then

            ' The guard is set before the scan, so the check below runs once per session rather
            ' than once per procedure. The stored False is only a marker, because the test is for
            ' Nothing.
            Application.Session("Group2:CheckNamespace") = False

            Dim NamespaceName As String = CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName")

            Dim _StoredProcedure As Olymars.SqlDbScan.StoredProcedure
            ' Finds the first procedure that is in error and whose Olymars_IgnoreErrorState reads
            ' "False" (the default passed for an unset property), runs IsStoredProcedureOK on it
            ' and stops. VB's And evaluates both sides, so the property is read for every
            ' procedure visited, not only those in error.
            For Each _StoredProcedure In Application.StoredProcedures
                If _StoredProcedure.IsInError And CommonClass.GetExtendedProperty(Application, _StoredProcedure, CommonClass.ExtendedPropertyEnum.Olymars_IgnoreErrorState, "False", False) = "False" Then
                    CommonClass.IsStoredProcedureOK(Application, Source, _StoredProcedure)
                    Exit For
                End If
            Next
        End If

        ' The result is a label, not a file path; for example, procedure GetOrders yields
        ' "Extended Properties Affectation for GetOrders".
        Return "Extended Properties Affectation for " & StoredProcedure.Name
    End Function

    Public Sub StoredProcedureExtendedPropertiesSetter(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)

        Try

            ' The success message is set first and overwritten by the ignore and exception
            ' branches, so whichever path ends the method leaves a matching message.
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("Extended properties were correctly set on '{0}' stored procedure.", StoredProcedure.Name)
            ' Ignored procedures get status Ignore and return before any extended property is
            ' touched.
            If StoredProcedure.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Ignore
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", StoredProcedure.Name)
                Exit Sub
            End If

            ' Create All Parameters' extended properties
            ' __________________________________________
            CreateParametersExtendedProperties(StoredProcedure)

        Catch ex As Exception

            ' Response status code will indicate to the developer that the batch file 
            ' (generating the tool) should pause
            ' __________________________________________________________________________

            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Break
            ' Break status is set before the dump, so the caller sees the failure even when design
            ' mode swallows the exception below.
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            ' Dump error onto the Output window
            ' _________________________________

            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString)

            ' Throw exception if executed within Debug mode (VisualStudio)
            ' ____________________________________________________________

            If Source.DesignMode Then
                ' In design mode the exception stops here and the method returns normally, leaving
                ' only the Break status and message. Outside design mode it propagates to whoever
                ' invoked the generator.
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Extended properties are handled only for a user procedure (one FindRelatedTable does not
    ''' relate to a table); a procedure generated for a table is left untouched.
    ''' </summary>
    Private Sub CreateParametersExtendedProperties(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)

        Dim RelatedTable As Olymars.SqlDbScan.Table
        Dim RelatedTableType As CommonClass.SqlObjectType
        ' Only the type reported alongside the table decides the branch; the returned table itself
        ' is not used afterwards.
        RelatedTable = CommonClass.FindRelatedTable(Application, StoredProcedure, RelatedTableType)

        If RelatedTableType = CommonClass.SqlObjectType.SpNone Then

            ' Return values are discarded; each GetExtendedProperty call is made for its effect in
            ' CommonClass. The procedure-level Ignore and ParameterDefinition properties come
            ' first (the latter with an empty default), then each parameter's Ignore.
            CommonClass.GetExtendedProperty(Application, StoredProcedure, CommonClass.ExtendedPropertyEnum.Olymars_Ignore)
            CommonClass.GetExtendedProperty(Application, StoredProcedure, CommonClass.ExtendedPropertyEnum.Olymars_ParameterDefinition, "")

            Dim Parameter As Olymars.SqlDbScan.Parameter
            For Each Parameter In StoredProcedure.Parameters
                ' The return-value pseudo-parameter is skipped, so only the other parameters get
                ' an Ignore property.
                If Parameter.Direction <> Olymars.SqlDbScan.ParameterDirection.ReturnValue Then
                    CommonClass.GetExtendedProperty(Application, Parameter, CommonClass.ExtendedPropertyEnum.Olymars_Ignore)
                End If
            Next
        End If

    End Sub

#End Region

#Region " CSDataClass "

    Public Function CSDataClass_GetName(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure) As String
        ' The name doubles as the output path under DataClasses\CS; for example, a class name of
        ' spGetOrders gives DataClasses\CS\spGetOrders.cs.
        Return "DataClasses\CS\" & CommonClass.GetDataClassStoredProcedureName(Application, Source, StoredProcedure, False) & ".cs"
    End Function

    Public Sub CSDataClass(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)

        Try

            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' stored procedure.", StoredProcedure.Name)
            If StoredProcedure.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Ignore
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", StoredProcedure.Name)
                Exit Sub
            End If

            ' A procedure in error aborts generation through this method's own Catch, which turns
            ' the InvalidOperationException into Break status and a dumped message.
            If Not CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            ' C# comment
            ' __________

            CommonClass.CSComment(Application, Response, Source, 1, DynamicParameters_Language.ToString, DynamicParameters_DeveloperAlias)

            ' Using System;
            ' ________________________

            Response.WriteLine("using System;")
            ' Every writer below appends to the same Response. The call order is therefore the
            ' order of sections in the generated .cs file, with the parameters class emitted
            ' before the procedure class.
            Response.WriteLine("")

            ' Generate the parameters class
            ' _____________________________

            CSParametersClass(StoredProcedure)

            ' StoredProcedure Class
            ' _____________________

            CSStoredProcedureHeader(StoredProcedure)

            ' Initialize Connection Code
            ' __________________________

            CSInitializeConnection(StoredProcedure)

            ' Declare all parameters
            ' ______________________

            CSDeclarationParameters(StoredProcedure)

            ' Retrieve Parameters from the user interface
            ' ___________________________________________

            CSRetrieveParameters(StoredProcedure)

            ' Open the connection interface and call procedure
            ' ________________________________________________

            If CommonClass.StoredProcedureReturnsData(StoredProcedure) Then
                ' Two separate checks are made. StoredProcedureReturnsData chooses the execution
                ' code, while the fields class also requires that the procedure is not in error
                ' and that its own ReturnsData flag is set.
                CSExecuteWithReturns(StoredProcedure)

                If Not StoredProcedure.IsInError And StoredProcedure.ReturnsData Then

                    ' Generate the fields class
                    ' _________________________

                    CSFieldsClass(StoredProcedure)

                End If
            Else
                ' Procedures that return no data get the no-returns execution code and no fields
                ' class.
                CSExecuteWithNOReturns(StoredProcedure)
            End If

            ' These braces end the generated file at two nesting levels, the first tab-indented.
            ' They rely on the writers above leaving exactly those blocks open.
            Response.WriteLine(vbTab & "}")
            Response.WriteLine("")
            Response.WriteLine("}")
            Response.WriteLine("")

        Catch ex As Exception

            ' Response status code will indicate to the developer that the batch file 
            ' (generating the tool) should pause
            ' __________________________________________________________________________

            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Break
            ' Same handling as the extended-properties setter: status first, then the dump, then a
            ' message box in design mode or a rethrow.
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            ' Dump error onto the Output window
            ' _________________________________

            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString)

            ' Throw exception if executed within Debug mode (VisualStudio)
            ' ____________________________________________________________

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If

        End Try

    End Sub

#End Region

#Region " CSDataClassCompile "

    Public Function CSDataClassCompile_GetName() As String
        ' A fixed name gives one batch, placed beside the generated .cs files it compiles.
        Return "DataClasses\CS\Compile.bat"
    End Function

    Public Sub CSDataClassCompile()

        Try

            Dim CompileCommandLine As String
            Dim ProperDatabase As String

            ' Success Message
            ' _______________

            Source.CurrentTemplate.ExecutionStatusMessage = "The batch was successfully generated."

            ' Construct the compile command line
            ' __________________________________

            ProperDatabase = CommonClass.GetProperName(Application.Database, False)

            ' csc is found through the OLYMARS_LATEST_FXBIN environment variable, which must be
            ' set where the batch runs. The output is a library with debug information and an XML
            ' doc file one folder up.
            CompileCommandLine = "" _
             & """%OLYMARS_LATEST_FXBIN%\csc.exe"" " _
             & "/debug " _
             & "/doc:..\" & ProperDatabase & ".DataClasses.XML " _
             & "/t:library " _
             & "/r:System.dll " _
             & "/r:System.Data.dll " _
             & "/r:System.Xml.dll " _
             & "/r:System.EnterpriseServices.dll"
            ' Relative paths assume the batch runs from its own folder, DataClasses\CS. For
            ' example, a proper database name Sales and namespace Sales.Data give
            ' /doc:..\Sales.DataClasses.XML and /out:Sales.Data.dll, built from this folder,
            ' Common and ..\..\Version\CS.
            CompileCommandLine &= " /out:" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll Common\*.cs *.cs ..\..\Version\CS\*.cs"

            ' Delete any dll file
            ' ___________________

            Response.WriteLine("@ECHO OFF")
            Response.WriteLine("ECHO --------------------- DELETING FILE")
            ' Deletes every "<namespace>.*" file in the folder, but only when the DLL exists, so a
            ' stale build cannot survive a failed compile.
            Response.WriteLine("IF EXIST " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll del /Q " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".*")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")

            ' Create Bin directory
            ' ____________________

            Response.WriteLine("ECHO --------------------- CREATING BIN AND PublicPrivateKey DIRECTORIES")
            Response.WriteLine("IF NOT EXIST ""..\..\Bin"" MD ""..\..\Bin""")
            ' "if errorlevel 1" is true for any exit code of 1 or more, and jumps to the :ERROR
            ' label written in the footer.
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("IF NOT EXIST ""..\..\PublicPrivateKey"" MD ""..\..\PublicPrivateKey""")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")

            ' Generating strong name
            ' ______________________

            Response.WriteLine("ECHO --------------------- CREATING STRONG NAME")
            ' The key pair is created with sn.exe (found through OLYMARS_LATEST_FXSDK) only when
            ' missing, so later runs reuse it. The public key is likewise extracted from it with
            ' sn -p only once.
            Response.WriteLine("IF NOT EXIST ""..\..\PublicPrivateKey\" & ProperDatabase & ".snk"" ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -k ""..\..\PublicPrivateKey\" & ProperDatabase & ".snk""")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("IF NOT EXIST ""..\..\PublicPrivateKey\PublicKey.snk"" ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -p ""..\..\PublicPrivateKey\" & ProperDatabase & ".snk"" ""..\..\PublicPrivateKey\PublicKey.snk""")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            ' The public key is copied both to Bin and into this folder.
            Response.WriteLine("COPY ""..\..\PublicPrivateKey\PublicKey.snk"" ""..\..\Bin""")
            Response.WriteLine("COPY ""..\..\PublicPrivateKey\PublicKey.snk"" "".""")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")

            ' Compile command line
            ' ____________________

            Response.WriteLine("ECHO --------------------- COMPILING C# CODE")
            Response.WriteLine(CompileCommandLine)
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")

            ' Avoid signature verification errors
            ' ___________________________________

            Response.WriteLine("ECHO --------------------- TURNING OFF SIGNATURE VERIFICATION")
            ' sn -Vr registers the DLL to skip strong-name verification on this machine, so it can
            ' be loaded before it is properly signed.
            Response.WriteLine("""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")

            ' Resign Assembly
            ' ________________

            Response.WriteLine("ECHO --------------------- RESIGNING ASSEMBLY")
            ' The batch does not re-sign the assembly itself; it only prints the sn -R command
            ' with the key pair path.
            Response.WriteLine("ECHO YOU WILL NEED TO SIGN THIS ASSEMBLY USING THE")
            Response.WriteLine("ECHO FOLLOWING COMMAND LINE:")
            Response.WriteLine("ECHO ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll ..\..\PublicPrivateKey\" & ProperDatabase & ".snk")
            Response.WriteLine("")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")

            ' Common footer
            ' _____________

            Response.WriteLine("GOTO END")
            Response.WriteLine("")
            Response.WriteLine(":ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO --------------------- WARNING !!!!! AN ERROR HAS OCCURED !")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            Response.WriteLine("")
            Response.WriteLine(":END")
            ' The pause runs only when the batch gets no first argument, as when it is started by
            ' hand; a caller passing any argument skips it.
            Response.WriteLine("if ""%1"" == """" pause")

        Catch ex As Exception

            ' Response status code will indicate to the developer that the batch file 
            ' (generating the tool) should pause
            ' __________________________________________________________________________

            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Break
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            ' Dump error onto the Output window
            ' _________________________________

            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString)

            ' Throw exception if executed within Debug mode (VisualStudio)
            ' ____________________________________________________________

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If

        End Try

    End Sub

#End Region

#Region " CSDataClassCommon "

    Public Function CSDataClassCommon_GetName() As String
        ' A fixed path in the Common subfolder, which the compile line picks up through
        ' Common\*.cs.
        Return "DataClasses\CS\Common\CommonClass.cs"
    End Function

#End Region

End Class
