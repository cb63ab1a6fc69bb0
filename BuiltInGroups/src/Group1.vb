' Generates T-SQL scripts for one database table at a time: insert, update and delete procedures,
' filtered select functions and procedures, display lookups, and foreign-key expansions. It also
' generates a database-wide index rebuild and an ordered delete-everything procedure. Each public
' Sub writes its script line by line to the shared Response and records its outcome on
' Source.CurrentTemplate. Its paired _GetName function returns the same object name that the Sub
' puts in its Create or Alter header. The generated objects call each other by name, so parameter
' order and column aliases must stay in step across the generators. Each generator Sub sets a
' success message, runs guard clauses that may overwrite it and exit, writes the script, and
' reports failures in a Catch.
Imports BuiltInGroupsExtension
Imports BuiltInGroupsExtension.CommonClass

''' <summary>
''' Holds the context handed over at construction; no method assigns these fields afterwards, so one
''' instance can run its generators in any order.
''' </summary>
Public Class Group1

#Region "Declarations"
    ''' <summary>
    ''' Schema model for the run. It supplies Tables plus the existing StoredProcedures and
    ''' InlineTableValuedFunctions collections, which decide Create versus Alter and whether the
    ''' editable display objects are skipped.
    ''' </summary>
    Private Application As Olymars.SqlDbScan.Application
    ''' <summary>
    ''' Output sink: every generated script line, and on failure the exception banners, are written
    ''' here with WriteLine.
    ''' </summary>
    Private Response As Olymars.Executor.Response
    ''' <summary>
    ''' Execution context. CurrentTemplate receives each generation's status code and message, and
    ''' DesignMode chooses between showing errors in a message box and rethrowing them.
    ''' </summary>
    Private Source As Olymars.Executor.Source

    ''' <summary>
    ''' Passed to GetString and CSComment to pick the language of inserted text. Each use calls
    ''' ToString on it, so a Nothing value raises inside the caller's Try and is reported as a
    ''' Problem.
    ''' </summary>
    Private DynamicParameters_Language As String
    ''' <summary>
    ''' Only forwarded to CSComment for the header comment written at the top of each script body.
    ''' </summary>
    Private DynamicParameters_DeveloperAlias As String
    ''' <summary>
    ''' Optional prefix put before [owner].[table] in the data statements; an empty string means the
    ''' local database. Each generator normalizes its own copy to end with a dot.
    ''' </summary>
    Private DynamicParameters_LinkedServerNameIfAny As String

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Only stores the host objects and parameters; nothing is computed here, so the generators
    ''' read them as they were passed.
    ''' </summary>
    Public Sub New(ByVal Application As Olymars.SqlDbScan.Application, ByVal Response As Olymars.Executor.Response, ByVal Source As Olymars.Executor.Source, ByVal DynamicParameters_Language As String, ByVal DynamicParameters_DeveloperAlias As String, ByVal DynamicParameters_LinkedServerNameIfAny As String)
        Me.Application = Application
        Me.Response = Response
        Me.Source = Source

        Me.DynamicParameters_Language = DynamicParameters_Language
        Me.DynamicParameters_DeveloperAlias = DynamicParameters_DeveloperAlias
        Me.DynamicParameters_LinkedServerNameIfAny = DynamicParameters_LinkedServerNameIfAny
    End Sub
#End Region

#Region "Table"
    ''' <summary>
    ''' Builds a descriptive label rather than a SQL object name; for a table named Orders it
    ''' returns "Extended Properties Affectation for Orders".
    ''' </summary>
    Public Function TableExtendedPropertiesSetter_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Extended Properties Affectation for " + Table.Name
    End Function
    ''' <summary>
    ''' Calls GetExtendedProperty for a fixed set of keys: three on the table, four on every column,
    ''' and two hookup keys more on foreign-key columns. It writes no SQL of its own.
    ''' </summary>
    Public Sub TableExtendedPropertiesSetter(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            ' The success text is set before any check, so a run that reaches the end unchanged
            ' reports success; each guard clause below replaces it with its own status and
            ' message.
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("Extended properties were correctly set on '{0}' table.", Table.Name)
            ' Tables flagged to be ignored end with an Information status rather than a Problem,
            ' so the host treats the skip as normal and nothing else is processed.
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            ' A table with no columns is reported as a Problem, and nothing is processed for it.
            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            GetExtendedProperty(Table, ExtendedPropertyEnum.Olymars_Ignore)
            GetExtendedProperty(Table, ExtendedPropertyEnum.Olymars_Alias)
            GetExtendedProperty(Table, ExtendedPropertyEnum.Olymars_Description)

            Dim Column As Olymars.SqlDbScan.Column
            For Each Column In Table.Columns
                GetExtendedProperty(Column, ExtendedPropertyEnum.Olymars_Ignore)
                GetExtendedProperty(Column, ExtendedPropertyEnum.Olymars_ColumnLabel)
                GetExtendedProperty(Column, ExtendedPropertyEnum.Olymars_DefaultValue)
                GetExtendedProperty(Column, ExtendedPropertyEnum.Olymars_IsReadOnly)
                ' Hookup keys are requested only for foreign-key columns, so a plain column never
                ' gets them.
                If Column.IsForeignKey Then
                    GetExtendedProperty(Column, ExtendedPropertyEnum.Olymars_HookupValue)
                    GetExtendedProperty(Column, ExtendedPropertyEnum.Olymars_HookupSuggestedTextField)
                End If
            Next
        Catch ex As Exception
            ' Failure handling used by every generator: the status becomes Problem with the
            ' exception message, and the full exception is also written into Response, so this
            ' template's output holds the partial script followed by the error banners.
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            ' In design mode the error is shown and then swallowed so the host keeps running;
            ' otherwise it is rethrown to the caller after being logged to Response.
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the insert procedure; spI_Table passes the same table and SpInsert to the header
    ''' writer, so both produce the same name.
    ''' </summary>
    Public Function spI_Table_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return GetSqlObjectName(Table, SqlObjectType.SpInsert, False)
    End Function
    ''' <summary>
    ''' Writes an insert procedure with one parameter per writable column, substitution of column
    ''' defaults, and, for identity tables, two insert paths chosen by whether the caller supplied
    ''' the identity value.
    ''' </summary>
    Public Sub spI_Table(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The stored procedure was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            ' Ensures the prefix ends with a dot so it joins the bracketed owner directly:
            ' "Remote" becomes "Remote." and the target reads Remote.[dbo].[Orders]. A value
            ' already ending in a dot is kept, and an empty setting leaves the target unqualified.
            Dim LinkedServerNameIfAny As String
            If DynamicParameters_LinkedServerNameIfAny <> "" Then
                LinkedServerNameIfAny = DynamicParameters_LinkedServerNameIfAny
                If Not LinkedServerNameIfAny.EndsWith(".") Then LinkedServerNameIfAny += "."
            Else
                LinkedServerNameIfAny = ""
            End If

            ' Emits Create Procedure or Alter Procedure depending on whether the procedure already
            ' exists, so the script can be run again against the same database.
            GetReccurentSPSQLHeader(Table, SqlObjectType.SpInsert)

            Response.WriteLine("")
            ' The text that GetString returns for index 1 and this table, in the chosen language,
            ' sits between the procedure name and its parameter list.
            Response.WriteLine(GetString(1, DynamicParameters_Language.ToString(), Table.Name))
            Response.WriteLine("(")
            Dim Column As Olymars.SqlDbScan.Column
            Dim Add As String
            Dim fulltype As String
            Dim Separator As String
            ' The first entry is led by two spaces and every later one by ", ", so the names line
            ' up; columns Id and Name give "  @Id ..." and then ", @Name ...".
            Separator = "  "
            For Each Column In Table.Columns
                ' Computed and timestamp columns cannot be inserted, so they get no parameter here
                ' and are left out of both inserts below.
                If Not Column.IsComputed And Not Column.IsTimeStamp Then
                    Add = ""
                    ' Key parameters have no default and must be passed, except identity or
                    ' uniqueidentifier keys: those default to Null and are Output so the procedure
                    ' can hand the generated value back. Every non-key column defaults to Null.
                    If Column.IsPrimaryKey Then
                        If Column.IsIdentity Or GetFullBaseType(Column) = "[uniqueidentifier]" Then
                            Add = " = Null Output"
                        End If
                    Else
                        Add = " = Null "
                    End If
                    fulltype = Column.SqlFullType
                    ' Each parameter line ends with the text GetString returns for index 2, the
                    ' table and the column.
                    Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + fulltype + Add + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                    Separator = ", "
                End If
            Next
            Response.WriteLine(")")
            Response.WriteLine("")
            Response.WriteLine("As")
            Response.WriteLine("")
            ' Comment(True) marks the body as regenerated code that will be overwritten on the
            ' next run.
            Comment(True)
            Response.WriteLine("")
            ' NoCount On suppresses row-count messages for the statements inside the procedure; it
            ' is switched Off again just before Return.
            Response.WriteLine("Set NoCount On")
            Response.WriteLine("")

            ' Exit For leaves Column on the first identity column, and Ident keeps it for the "If
            ' @x Is Null" test and the SCOPE_IDENTITY assignment further down. HasIdentityColumn
            ' guarantees the loop finds one.
            Dim Ident As Olymars.SqlDbScan.Column
            If Table.HasIdentityColumn Then
                For Each Column In Table.Columns
                    If Column.IsIdentity Then
                        Exit For
                    End If
                Next
                Ident = Column
            End If

            ' For each uniqueidentifier key, a Null argument is replaced by NEWID() inside the
            ' procedure, so the Output parameter returns the key that was created.
            If Table.HasPrimaryKey Then
                For Each Column In Table.Columns
                    If Column.IsPrimaryKey And GetFullBaseType(Column) = "[uniqueidentifier]" Then
                        Response.WriteLine("If @" + GetProperName(Column.Name, False) + " Is Null")
                        Response.WriteLine(Chr(9) + "Set @" + GetProperName(Column.Name, False) + " = NEWID()")
                        Response.WriteLine("")
                    End If
                Next
            End If

            ' A non-key, non-nullable column with a database default gets that default expression
            ' when its parameter is Null; otherwise the parameter's own Null default would be
            ' inserted explicitly into a column that rejects Null.
            For Each Column In Table.Columns
                If Not Column.IsPrimaryKey And Not Column.AllowsNull And Column.DefaultValue <> String.Empty Then
                    Response.WriteLine("If @" + GetProperName(Column.Name, False) + " Is Null")
                    Response.WriteLine(Chr(9) + "Set @" + GetProperName(Column.Name, False) + " = " + Column.DefaultValue)
                    Response.WriteLine("")
                End If
            Next

            ' For identity tables the first insert is nested in "If @id Is Null Begin" and
            ' indented by two tabs; otherwise Indent stays empty and a single insert is written
            ' with no branch.
            Dim Indent As String = ""
            If Table.HasIdentityColumn Then
                Indent = Chr(9) + Chr(9)
                Response.WriteLine("If @" + GetProperName(Ident.Name, False) + " Is Null")
                Response.WriteLine(Chr(9) + "Begin")
                Response.WriteLine("")
            End If

            Response.WriteLine(Indent + "Insert Into " + LinkedServerNameIfAny + "[" + Table.Owner + "].[" + Table.Name + "]")
            Response.WriteLine(Indent + "(")

            Separator = "  "
            For Each Column In Table.Columns
                ' This first insert leaves the identity column out, so the server generates its
                ' value.
                If Not Column.IsIdentity And Not Column.IsComputed And Not Column.IsTimeStamp Then
                    Response.WriteLine(Chr(9) + Indent + Separator + "[" + Column.Name + "]")
                    Separator = ", "
                End If
            Next

            Response.WriteLine(Indent + ")")
            Response.WriteLine("")

            Response.WriteLine(Indent + "Values")
            Response.WriteLine(Indent + "(")

            ' The Values list repeats the column list's filter and order exactly, so each
            ' parameter lands in its own column; changing one loop without the other misaligns the
            ' insert.
            Separator = "  "
            For Each Column In Table.Columns
                If Not Column.IsIdentity And Not Column.IsComputed And Not Column.IsTimeStamp Then
                    Response.WriteLine(Chr(9) + Indent + Separator + "@" + GetProperName(Column.Name, False))
                    Separator = ", "
                End If
            Next

            Response.WriteLine(Indent + ")")

            If Table.HasIdentityColumn Then
                Response.WriteLine("")
                ' SCOPE_IDENTITY is cast back to the column's base type so the Output parameter
                ' receives the new value in its declared type.
                Response.WriteLine(Indent + "Set @" + GetProperName(Ident.Name, False) + " = Cast(SCOPE_IDENTITY() As " + Ident.SqlBaseFullType + ")")
                Response.WriteLine("")
                Response.WriteLine(Chr(9) + "End")
                Response.WriteLine("")
                ' Else branch: the caller passed an identity value, so the second insert writes
                ' the identity column explicitly.
                Response.WriteLine("Else")
                Response.WriteLine(Chr(9) + "Begin")

                ' Identity_Insert is switched On here and Off after the insert only when no
                ' linked-server prefix is set; with a prefix the explicit insert is written
                ' without it.
                If LinkedServerNameIfAny = "" Then
                    Response.WriteLine(Indent + "Set Identity_Insert " + LinkedServerNameIfAny + "[" + Table.Owner + "].[" + Table.Name + "] On")
                End If

                Response.WriteLine("")

                Response.WriteLine(Indent + "Insert Into " + LinkedServerNameIfAny + "[" + Table.Owner + "].[" + Table.Name + "]")
                Response.WriteLine(Indent + "(")

                Separator = "  "
                For Each Column In Table.Columns
                    ' Unlike the first insert, identity columns stay in this column list and in
                    ' the matching Values list below.
                    If Not Column.IsComputed And Not Column.IsTimeStamp Then
                        Response.WriteLine(Chr(9) + Indent + Separator + "[" + Column.Name + "]")
                        Separator = ", "
                    End If
                Next

                Response.WriteLine(Indent + ")")
                Response.WriteLine("")

                Response.WriteLine(Indent + "Values")
                Response.WriteLine(Indent + "(")

                Separator = "  "
                For Each Column In Table.Columns
                    If Not Column.IsComputed And Not Column.IsTimeStamp Then
                        Response.WriteLine(Chr(9) + Indent + Separator + "@" + GetProperName(Column.Name, False))
                        Separator = ", "
                    End If
                Next

                Response.WriteLine(Indent + ")")
                Response.WriteLine("")

                If LinkedServerNameIfAny = "" Then
                    Response.WriteLine(Indent + "Set Identity_Insert " + LinkedServerNameIfAny + "[" + Table.Owner + "].[" + Table.Name + "] Off")
                End If

                Response.WriteLine("")
                Response.WriteLine(Chr(9) + "End")
            End If
            Response.WriteLine("")
            Response.WriteLine("Set NoCount Off")
            Response.WriteLine("")
            ' The procedure always returns 0; generated key values travel back through the Output
            ' parameters instead.
            Response.WriteLine("Return(0)")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the update procedure, the same name spU_Table passes to its Create or Alter header.
    ''' </summary>
    Public Function spU_Table_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return GetSqlObjectName(Table, SqlObjectType.SpUpdate, False)
    End Function
    ''' <summary>
    ''' Writes an update procedure keyed by the primary key, where each non-key column has a
    ''' companion bit parameter that decides whether a Null argument means "leave unchanged" or "set
    ''' to Null".
    ''' </summary>
    Public Sub spU_Table(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The stored procedure was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            ' Without a primary key no Where clause can identify a row, so the template ends with
            ' Information and no output.
            If Not Table.HasPrimaryKey Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no primary key. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            ' A table made only of key columns has nothing to Set; a two-column link table whose
            ' columns are both keys has PrimaryKeys.Count = Columns.Count = 2 and stops here.
            If Table.PrimaryKeys.Count = Table.Columns.Count Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no other column than primary key(s). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            Dim LinkedServerNameIfAny As String
            If DynamicParameters_LinkedServerNameIfAny <> "" Then
                LinkedServerNameIfAny = DynamicParameters_LinkedServerNameIfAny
                If Not LinkedServerNameIfAny.EndsWith(".") Then LinkedServerNameIfAny += "."
            Else
                LinkedServerNameIfAny = ""
            End If

            GetReccurentSPSQLHeader(Table, SqlObjectType.SpUpdate)

            Response.WriteLine("")
            Response.WriteLine(GetString(3, DynamicParameters_Language.ToString(), Table.Name))
            Response.WriteLine("")
            Response.WriteLine("(")

            Dim Column As Olymars.SqlDbScan.Column
            Dim Add As String
            Dim Separator As String
            Dim fulltype As String
            Separator = "  "
            For Each Column In Table.Columns
                If Not Column.IsComputed And Not Column.IsTimeStamp Then
                    Add = ""
                    ' Only nullable columns default to Null, so parameters for non-nullable
                    ' columns, keys included, must be passed by the caller.
                    If Column.AllowsNull Then
                        Add = " = Null"
                    End If
                    fulltype = Column.SqlFullType
                    Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + fulltype + Add + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                    Separator = ", "
                    ' Each non-key column gets a companion bit parameter named by
                    ' GetSPConsiderNullParameterName, defaulting to 0 and written right after the
                    ' column's own parameter.
                    If Not Column.IsPrimaryKey Then Response.WriteLine(Separator + "@" + GetSPConsiderNullParameterName(Column) + " bit = 0")
                End If
            Next

            Response.WriteLine(")")
            Response.WriteLine("")
            Response.WriteLine("As")
            Response.WriteLine("")

            Comment(True)

            Response.WriteLine("")
            Response.WriteLine("Set NoCount On")
            Response.WriteLine("")

            ' A companion flag passed as Null is turned into 0, so the Case below always matches
            ' one of its two branches.
            For Each Column In Table.Columns
                If Not Column.IsComputed And Not Column.IsTimeStamp And Not Column.IsPrimaryKey Then
                    Response.WriteLine("If @" + GetSPConsiderNullParameterName(Column) + " Is Null")
                    Response.WriteLine(Chr(9) + "Set @" + GetSPConsiderNullParameterName(Column) + " = 0")
                    Response.WriteLine("")
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine("Update " + LinkedServerNameIfAny + "[" + Table.Owner + "].[" + Table.Name + "]")
            Response.WriteLine("")
            Response.WriteLine("Set")

            ' Separator starts as one space and becomes "," after the first assignment, so only
            ' the later Set lines are comma-led.
            Separator = " "
            For Each Column In Table.Columns
                If Not Column.IsPrimaryKey And Not Column.IsComputed And Not Column.IsTimeStamp Then
                    ' With flag 0, IsNull(@p, [col]) keeps the stored value when @p is Null; with
                    ' flag 1, @p is written as given, Null included. To change only Name and leave
                    ' Price alone, pass Price as Null with its flag at 0.
                    Response.WriteLine(Chr(9) + Separator + "[" + Column.Name + "] = Case @" + GetSPConsiderNullParameterName(Column) + " When 0 Then IsNull(@" + GetProperName(Column.Name, False) + ", [" + Column.Name + "]) When 1 Then @" + GetProperName(Column.Name, False) + " End")
                    If Separator = " " Then Separator = ","
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine("Where")

            ' The first key condition is led by five spaces and later ones by "And ", which aligns
            ' the conditions; the Trim test detects the still-blank first separator.
            Separator = "     "
            For Each Column In Table.PrimaryKeys
                Response.WriteLine(Chr(9) + Separator + "([" + Column.Name + "] = @" + GetProperName(Column.Name, False) + ")")
                If Separator.Trim = "" Then Separator = "And "
            Next

            Response.WriteLine("")
            Response.WriteLine("Set NoCount Off")
            Response.WriteLine("")
            Response.WriteLine("Return(0)")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the delete procedure, the same name spD_Table passes to its header.
    ''' </summary>
    Public Function spD_Table_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return GetSqlObjectName(Table, SqlObjectType.SpDelete, False)
    End Function
    ''' <summary>
    ''' Writes a delete procedure whose Where clause treats each Null argument as "any value" for
    ''' that column, and returns the number of deleted rows.
    ''' </summary>
    Public Sub spD_Table(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The stored procedure was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Not Table.HasPrimaryKey Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no primary key. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            Dim LinkedServerNameIfAny As String
            If DynamicParameters_LinkedServerNameIfAny <> "" Then
                LinkedServerNameIfAny = DynamicParameters_LinkedServerNameIfAny
                If Not LinkedServerNameIfAny.EndsWith(".") Then LinkedServerNameIfAny += "."
            Else
                LinkedServerNameIfAny = ""
            End If

            GetReccurentSPSQLHeader(Table, SqlObjectType.SpDelete)

            Response.WriteLine("")
            Response.WriteLine(GetString(4, DynamicParameters_Language.ToString(), Table.Name))
            Response.WriteLine("")
            Response.WriteLine("(")

            Dim Column As Olymars.SqlDbScan.Column
            Dim Separator As String
            Separator = " "
            ' Key parameters have no default, so each must be passed, though Null is an allowed
            ' value; Separator switches to "," after the first key.
            For Each Column In Table.PrimaryKeys
                Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                If Separator.Trim = "" Then Separator = ","
            Next
            ' The comma hardcoded in these foreign-key lines holds because the primary-key guard
            ' above ensures at least one key parameter was written first; each defaults to Null.
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    Response.WriteLine(",@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null" + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                End If
            Next

            Response.WriteLine(")")
            Response.WriteLine("")
            ' Text from GetString index 5 is written between the parameter list and "As".
            Response.WriteLine(GetString(5, DynamicParameters_Language.ToString()))
            Response.WriteLine("")

            Response.WriteLine("As")
            Response.WriteLine("")

            Comment(True)

            Response.WriteLine("")
            Response.WriteLine("Set NoCount On")
            Response.WriteLine("")
            Response.WriteLine("Declare @RowCount int")
            Response.WriteLine("")

            Response.WriteLine("Delete From " + LinkedServerNameIfAny + "[" + Table.Owner + "].[" + Table.Name + "]")
            Response.WriteLine("")
            Response.WriteLine("Where")
            Separator = "    "
            For Each Column In Table.PrimaryKeys
                ' Each condition reads "(@p Is Null) Or ([col] = @p)", so a Null key argument
                ' drops that key from the filter. For a table keyed on (OrderId, LineNo), passing
                ' OrderId 5 and LineNo Null deletes every row with OrderId 5.
                Response.WriteLine(Separator + "((@" + GetProperName(Column.Name, False) + " Is Null) Or ([" + Column.Name + "] = @" + GetProperName(Column.Name, False) + "))")
                If Separator.Trim = "" Then Separator = "And "
            Next
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    ' Foreign-key filters are appended with "And", since at least one key
                    ' condition always precedes them.
                    Response.WriteLine("And ((@" + GetProperName(Column.Name, False) + " Is Null) Or ([" + Column.Name + "] = @" + GetProperName(Column.Name, False) + "))")
                End If
            Next

            Response.WriteLine("")
            ' Set NoCount Off resets @@RowCount, so the number of deleted rows is kept before it.
            Response.WriteLine("Set @RowCount = @@RowCount")
            Response.WriteLine("")
            Response.WriteLine("Set NoCount Off")
            Response.WriteLine("")
            ' The saved count becomes the return code, so callers read the number of deleted rows
            ' from the procedure's return value.
            Response.WriteLine("Return(@RowCount)")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the select function that spS_Table later reads from through this same
    ''' GetSqlObjectName call.
    ''' </summary>
    Public Function fnTable_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return GetSqlObjectName(Table, SqlObjectType.FnSelect, False)
    End Function
    ''' <summary>
    ''' Writes an inline table-valued function returning all columns, filtered by optional key and
    ''' foreign-key parameters; spS_Table calls it with its arguments in this same order.
    ''' </summary>
    Public Sub fnTable(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The function was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            Dim LinkedServerNameIfAny As String
            If DynamicParameters_LinkedServerNameIfAny <> "" Then
                LinkedServerNameIfAny = DynamicParameters_LinkedServerNameIfAny
                If Not LinkedServerNameIfAny.EndsWith(".") Then LinkedServerNameIfAny += "."
            Else
                LinkedServerNameIfAny = ""
            End If

            GetReccurentFunctionSQLHeader(Table, SqlObjectType.FnSelect)

            Response.WriteLine("(")

            Dim Column As Olymars.SqlDbScan.Column
            Dim Separator As String
            Separator = " "
            ' Parameters come first for each primary-key column, then for each foreign-key column
            ' that is not also a key; the Primaries argument lists built by the select procedures
            ' follow this order.
            For Each Column In Table.PrimaryKeys
                Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null")
                If Separator.Trim = "" Then Separator = ","
            Next

            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null")
                    If Separator.Trim = "" Then Separator = ","
                End If
            Next

            Response.WriteLine(")")
            Response.WriteLine("")

            Comment(True)

            Response.WriteLine("")
            Response.WriteLine("Returns Table")
            Response.WriteLine("")
            Response.WriteLine("As")

            Response.WriteLine("")
            Response.WriteLine("Return")
            Response.WriteLine("(")
            Response.WriteLine("Select")

            ' All columns are selected, computed and timestamp ones included, unlike the insert
            ' and update procedures.
            Separator = " "
            For Each Column In Table.Columns
                Response.WriteLine(Separator + "[" + Column.Name + "]")
                If Separator = " " Then Separator = ","
            Next

            Response.WriteLine("")
            Response.WriteLine("From " + LinkedServerNameIfAny + "[" + Table.Owner + "].[" + Table.Name + "]")
            Response.WriteLine("")

            ' A Where clause is written only when there is at least one filter parameter, so a
            ' table with neither keys nor foreign keys returns all its rows. Separator carries
            ' over from the key loop, so the foreign-key conditions continue the same And chain.
            If Table.HasPrimaryKey Or Table.HasForeignKey Then
                Response.WriteLine("Where")
                Response.WriteLine("")

                Separator = "    "
                For Each Column In Table.PrimaryKeys
                    Response.WriteLine(Separator + "((@" + GetProperName(Column.Name, False) + " Is Null) Or ([" + Column.Name + "] = @" + GetProperName(Column.Name, False) + "))")
                    If Separator.Trim = "" Then Separator = "And "
                Next
                For Each Column In Table.Columns
                    If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                        Response.WriteLine(Separator + "((@" + GetProperName(Column.Name, False) + " Is Null) Or ([" + Column.Name + "] = @" + GetProperName(Column.Name, False) + "))")
                        If Separator.Trim = "" Then Separator = "And "
                    End If
                Next
            End If

            Response.WriteLine(")")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the select procedure that wraps the select function.
    ''' </summary>
    Public Function spS_Table_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return GetSqlObjectName(Table, SqlObjectType.SpSelect, False)
    End Function
    Public Sub spS_Table(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The stored procedure was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            GetReccurentSPSQLHeader(Table, SqlObjectType.SpSelect)

            Response.WriteLine("")
            Response.WriteLine(GetString(6, DynamicParameters_Language.ToString(), Table.Name))
            Response.WriteLine("")
            Response.WriteLine("(")

            Dim Separator As String
            Dim Column As Olymars.SqlDbScan.Column

            Separator = " "
            ' Key and non-key foreign-key parameters all default to Null, so calling the procedure
            ' with no arguments returns every row.
            If Table.HasPrimaryKey Then
                For Each Column In Table.PrimaryKeys
                    Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null" + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                    If Separator.Trim = "" Then Separator = ","
                Next
            End If

            If Table.HasForeignKey Then
                For Each Column In Table.Columns
                    If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                        Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null" + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                        If Separator.Trim = "" Then Separator = ","
                    End If
                Next
            End If

            ' Separator is still " " when the table has no keys and no foreign keys, which makes
            ' @ReturnXML the first parameter; otherwise it is comma-led.
            Response.WriteLine(Separator + "@ReturnXML [bit] = 0 " + GetString(8, DynamicParameters_Language.ToString()))
            Response.WriteLine(")")
            Response.WriteLine("")
#Region "Code Specific To spS"
            ' Text from GetString index 7 goes between the parameter list and "As"; the same index
            ' is used by every select-style procedure here.
            Response.WriteLine(GetString(7, DynamicParameters_Language.ToString()))
#End Region
            Response.WriteLine("")
            Response.WriteLine("As")
            Response.WriteLine("")

            Comment(True)

            Response.WriteLine("")
            ' A Null @ReturnXML is treated as 0, so only an explicit 1 takes the XML branch.
            Response.WriteLine("If @ReturnXML Is Null")
            Response.WriteLine(Chr(9) + "Set @ReturnXML = 0")
            Response.WriteLine("")
            Response.WriteLine("If @ReturnXML = 0")
            Response.WriteLine(Chr(9) + "Begin")
            Response.WriteLine(Chr(9) + Chr(9) + "Select")
            Response.WriteLine("")

            Separator = " "
            For Each Column In Table.Columns
                ' Columns are read through the alias [Table_Records] given to the function call in
                ' the From clause below.
                Response.WriteLine(Chr(9) + Chr(9) + Separator + "[" + Table.Name + "_Records].[" + Column.Name + "]")
                If Separator = " " Then Separator = ","
            Next

            ' Primaries lists the procedure's filter parameters in the function's parameter order,
            ' keys first: parameters @A and @B build ", @A, @B", and Substring(2) strips the
            ' leading ", " to give "@A, @B".
            Dim Primaries As String
            Primaries = ""

            For Each Column In Table.PrimaryKeys
                Primaries += ", @" + GetProperName(Column.Name, False)
            Next
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    Primaries += ", @" + GetProperName(Column.Name, False)
                End If
            Next

            ' With no filter parameters Primaries stays empty and the function is called with ().
            If Primaries.Length > 1 Then Primaries = Primaries.Substring(2)

            Response.WriteLine("")
            Response.WriteLine(Chr(9) + Chr(9) + "From [" + GetSqlObjectName(Table, SqlObjectType.FnSelect, False) + "](" + Primaries + ") As [" + Table.Name + "_Records]")
            Response.WriteLine(Chr(9) + "End")
            Response.WriteLine("")
            Response.WriteLine("Else")
            Response.WriteLine("")
            Response.WriteLine(Chr(9) + "Begin")
            Response.WriteLine(Chr(9) + Chr(9) + "Select")
            Response.WriteLine("")

            Separator = " "
            For Each Column In Table.Columns
                Response.WriteLine(Chr(9) + Chr(9) + Separator + "[" + Table.Name + "_Records].[" + Column.Name + "]")
                If Separator = " " Then Separator = ","
            Next

            Response.WriteLine("")
            Response.WriteLine(Chr(9) + Chr(9) + "From [" + GetSqlObjectName(Table, SqlObjectType.FnSelect, False) + "](" + Primaries + ") As [" + Table.Name + "_Records]")
            Response.WriteLine("")
            ' The XML branch repeats the same select and adds FOR XML AUTO with ELEMENTS, an
            ' inline XMLDATA schema and base64 encoding of binary columns.
            Response.WriteLine(Chr(9) + Chr(9) + "For XML Auto, Elements, XMLData, BINARY BASE64")
            Response.WriteLine(Chr(9) + "End")
            Response.WriteLine("")
            ' @@RowCount here is the count of the Select that just ran, in whichever branch
            ' executed.
            Response.WriteLine("Return(@@RowCount)")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the display function, also used below to check whether it already exists.
    ''' </summary>
    Public Function fnTableDisplay_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return GetSqlObjectName(Table, SqlObjectType.FnDisplay, False)
    End Function
    ''' <summary>
    ''' Writes a lookup function returning each key as ID1, ID2, and so on, plus one Display column.
    ''' An existing function is left untouched outside design mode, because this code is marked as
    ''' editable.
    ''' </summary>
    Public Sub fnTableDisplay(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The function was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            Dim FunctionName As String = GetSqlObjectName(Table, SqlObjectType.FnDisplay, False)
            ' In design mode the message only warns and generation goes on for preview; in a
            ' normal run the template ends with Information and nothing is written, so edits made
            ' in the database survive.
            If Not Application.InlineTableValuedFunctions(FunctionName) Is Nothing Then
                If Source.DesignMode Then
                    MessageBox.Show("This function already exists in the database. Therefore, no code has been generated when you will run the generator!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                    Source.CurrentTemplate.ExecutionStatusMessage = "This function already exists in the database. Because you might have made some changes in it, your current function will not be overwritten."
                    Exit Sub
                End If
            End If

            Dim LinkedServerNameIfAny As String
            If DynamicParameters_LinkedServerNameIfAny <> "" Then
                LinkedServerNameIfAny = DynamicParameters_LinkedServerNameIfAny
                If Not LinkedServerNameIfAny.EndsWith(".") Then LinkedServerNameIfAny += "."
            Else
                LinkedServerNameIfAny = ""
            End If

            GetReccurentFunctionSQLHeader(Table, SqlObjectType.FnDisplay)
            Response.WriteLine("(")

            Dim Column As Olymars.SqlDbScan.Column
            Dim Separator As String
            Separator = " "
            For Each Column In Table.PrimaryKeys
                Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null")
                If Separator.Trim = "" Then Separator = ","
            Next
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null")
                    If Separator.Trim = "" Then Separator = ","
                End If
            Next

            Response.WriteLine(")")
            Response.WriteLine("")

            ' Comment(False) writes the banner stating that edits are kept, which matches the skip
            ' above.
            Comment(False)

            Response.WriteLine("")
            Response.WriteLine("Returns Table")
            Response.WriteLine("")
            Response.WriteLine("As")
            Response.WriteLine("")
            Response.WriteLine("Return")
            Response.WriteLine("(")
            Response.WriteLine("Select")

            ' Keys are aliased by position: keys (CountryId, RegionId) become [ID1] and [ID2].
            ' fnTableWithDisplay joins on these names by key position.
            Dim Counter As Integer = 1
            Separator = " "
            For Each Column In Table.PrimaryKeys
                Response.WriteLine(Separator + "[" + Column.Name + "] As [ID" + Counter.ToString() + "]")
                Counter += 1
                If Separator.Trim = "" Then Separator = ","
            Next

            ' After the loop Column still holds the last key visited, and that column is also
            ' returned as Display; with no primary key Column was never assigned and the first
            ' table column is used. A single-key table thus returns the same column as ID1 and
            ' Display.
            If Column Is Nothing Then Column = Table.Columns(0)

            Response.WriteLine(Separator + "[" + Column.Name + "] As [Display]")

            Response.WriteLine(Chr(9))
            Response.WriteLine("From " + LinkedServerNameIfAny + "[" + Table.Owner + "].[" + Table.Name + "]")

            ' As in fnTable, the Where clause is written only when a key or foreign-key parameter
            ' exists, and Separator turns into "And " after the first condition.
            If Table.HasPrimaryKey Or Table.HasForeignKey Then
                Response.WriteLine("")
                Response.WriteLine("Where")

                Separator = "    "
                For Each Column In Table.PrimaryKeys
                    Response.WriteLine(Separator + "((@" + GetProperName(Column.Name, False) + " Is Null) Or ([" + Column.Name + "] = @" + GetProperName(Column.Name, False) + "))")
                    If Separator.Trim = "" Then Separator = "And "
                Next
                For Each Column In Table.Columns
                    If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                        Response.WriteLine(Separator + "((@" + GetProperName(Column.Name, False) + " Is Null) Or ([" + Column.Name + "] = @" + GetProperName(Column.Name, False) + "))")
                        If Separator.Trim = "" Then Separator = "And "
                    End If
                Next
            End If

            Response.WriteLine(")")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the display procedure; spS_TableDisplay also uses it for its existence check.
    ''' </summary>
    Public Function spS_TableDisplay_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return GetSqlObjectName(Table, SqlObjectType.SpDisplay, False)
    End Function
    ''' <summary>
    ''' Writes a procedure that reads the display function, orders its rows by Display, and is
    ''' skipped like the function when it already exists.
    ''' </summary>
    Public Sub spS_TableDisplay(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The stored procedure was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            ' Same rule as fnTableDisplay: an existing procedure is kept unless in design mode,
            ' where only a warning is shown.
            Dim SPName As String = spS_TableDisplay_GetName(Table)
            If Not Application.StoredProcedures(SPName) Is Nothing Then
                If Source.DesignMode Then
                    MessageBox.Show("This stored procedure already exists in the database. Therefore, no code has been generated when you will run the generator!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                    Source.CurrentTemplate.ExecutionStatusMessage = "This stored procedure already exists in the database. Because you might have made some changes in it, your current stored procedure will not be overwritten."
                    Exit Sub
                End If
            End If

            GetReccurentSPSQLHeader(Table, SqlObjectType.SpDisplay)

            Dim Column As Olymars.SqlDbScan.Column
            Dim Separator As String

            Response.WriteLine("")
            ' The parameter list, parentheses included, is written only when the table has a key
            ' or a foreign key; otherwise the procedure takes no parameters.
            If Table.HasPrimaryKey Or Table.HasForeignKey Then
                Response.WriteLine("(")
                Separator = " "
                For Each Column In Table.PrimaryKeys
                    Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null" + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                    ' The comma is set after every key; this has the same effect as the Trim test
                    ' used in other loops.
                    Separator = ","
                Next
                For Each Column In Table.Columns
                    If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                        Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null" + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                        If Separator.Trim = "" Then Separator = ","
                    End If
                Next
                Response.WriteLine(")")
            End If
            Response.WriteLine("")

#Region "Code Specific To spS"
            Response.WriteLine(GetString(7, DynamicParameters_Language.ToString()))
#End Region

            Response.WriteLine("")
            Response.WriteLine("As")
            Response.WriteLine("")

            ' Comment(False) marks the body as editable, matching the skip when the procedure
            ' exists.
            Comment(False)

            Response.WriteLine("")
            Response.WriteLine("Select")
            Dim i As Integer = 1
            Separator = " "
            ' Selects ID1 to IDn in the numbering fnTableDisplay uses, then Display; one alias per
            ' key, so both loops must walk PrimaryKeys alike.
            For Each Column In Table.PrimaryKeys
                Response.WriteLine(Separator + "[" + Table.Name + "_Records].[ID" + CStr(i) + "]")
                Separator = ","
                i = i + 1
            Next
            Response.WriteLine(Separator + "[" + Table.Name + "_Records].[Display]")

            Dim Primaries As String
            Primaries = ""

            For Each Column In Table.PrimaryKeys
                Primaries += ", @" + GetProperName(Column.Name, False)
            Next
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    Primaries += ", @" + GetProperName(Column.Name, False)
                End If
            Next

            If Primaries.Length > 1 Then Primaries = Primaries.Substring(2)

            Response.WriteLine("")
            ' The filter arguments pass straight through in the function's parameter order; an
            ' empty Primaries calls it with ().
            Response.WriteLine("From [" + GetSqlObjectName(Table, SqlObjectType.FnDisplay, False) + "](" + Primaries + ") As [" + Table.Name + "_Records]")

            Response.WriteLine("")
            ' Rows come back sorted by their Display text.
            Response.WriteLine("Order By")
            Response.WriteLine("[" + Table.Name + "_Records].[Display]")
            Response.WriteLine("")
            Response.WriteLine("Return(@@RowCount)")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the expanded function that spS_TableX reads from.
    ''' </summary>
    Public Function fnTableX_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return GetSqlObjectName(Table, SqlObjectType.FnFull, False)
    End Function
    ''' <summary>
    ''' Writes a function that joins each foreign-key column to its referenced table. It returns the
    ''' table's own columns plus every column of each referenced table, filtered like fnTable.
    ''' </summary>
    Public Sub fnTableX(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The function was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            ' Without a foreign key there is nothing to expand, so the template ends with
            ' Information and no output.
            If Not Table.HasForeignKey Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no foreign key. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            Dim LinkedServerNameIfAny As String
            If DynamicParameters_LinkedServerNameIfAny <> "" Then
                LinkedServerNameIfAny = DynamicParameters_LinkedServerNameIfAny
                If Not LinkedServerNameIfAny.EndsWith(".") Then LinkedServerNameIfAny += "."
            Else
                LinkedServerNameIfAny = ""
            End If

            GetReccurentFunctionSQLHeader(Table, SqlObjectType.FnFull)

            Response.WriteLine("")
            Response.WriteLine("(")

            Dim Column As Olymars.SqlDbScan.Column
            Dim Column2 As Olymars.SqlDbScan.Column
            Dim Separator As String
            Separator = " "
            For Each Column In Table.PrimaryKeys
                Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null")
                If Separator.Trim = "" Then Separator = ","
            Next
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null")
                    If Separator.Trim = "" Then Separator = ","
                End If
            Next

            Response.WriteLine(")")
            Response.WriteLine("")

            Comment(True)

            Response.WriteLine("")
            Response.WriteLine("Returns Table")
            Response.WriteLine("")
            Response.WriteLine("As")
            Response.WriteLine("")
            Response.WriteLine("Return")
            Response.WriteLine("(")
            Response.WriteLine("Select")

            Separator = " "
            For Each Column In Table.Columns
                ' The table's own columns are qualified by the alias [Table] that the From clause
                ' gives the table.
                Response.WriteLine(Separator + "[" + Table.Name + "].[" + Column.Name + "]")
                If Separator = " " Then Separator = ","
            Next

            Dim ObjTable As Olymars.SqlDbScan.Table

            ' Count numbers the referenced-table aliases; two foreign keys to Person give
            ' [Person1] and [Person2]. Output columns are aliased
            ' [ForeignKeyColumn_ReferencedColumn], so the two references keep distinct names.
            ' Separator is already "," here.
            Dim Count As Integer = 1
            For Each Column In Table.Columns
                If Column.IsForeignKey Then
                    ObjTable = Column.ForeignTable
                    For Each Column2 In ObjTable.Columns
                        Response.WriteLine(Separator + "[" + ObjTable.Name + Count.ToString() + "].[" + Column2.Name + "] [" + Column.Name + "_" + Column2.Name + "]")
                    Next
                    Count += 1
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine("From " + LinkedServerNameIfAny + "[" + Table.Owner + "].[" + Table.Name + "] [" + Table.Name + "]")
            ' Count restarts at 1 and the join loop visits foreign keys in the same column order
            ' as the select loop above, so each join alias matches the one used in the select
            ' list.
            Count = 1

            Separator = "    "
            For Each Column In Table.Columns
                If Column.IsForeignKey Then
                    ObjTable = Column.ForeignTable
                    ' A nullable foreign key uses Left Outer Join so rows whose key is Null are
                    ' kept; a required key uses Inner Join. Both compare the column with the
                    ' referenced table's ForeignPrimaryKey.
                    If Column.AllowsNull Then
                        Response.WriteLine(Separator + "Left Outer Join " + LinkedServerNameIfAny + "[" + ObjTable.Owner + "].[" + ObjTable.Name + "] [" + ObjTable.Name + Count.ToString() + "] On [" + Table.Name + "].[" + Column.Name + "] = [" + ObjTable.Name + Count.ToString() + "].[" + Column.ForeignPrimaryKey.Name + "]")
                    Else
                        Response.WriteLine(Separator + "Inner Join " + LinkedServerNameIfAny + "[" + ObjTable.Owner + "].[" + ObjTable.Name + "] [" + ObjTable.Name + Count.ToString() + "] On [" + Table.Name + "].[" + Column.Name + "] = [" + ObjTable.Name + Count.ToString() + "].[" + Column.ForeignPrimaryKey.Name + "]")
                    End If
                    Count += 1
                    ' Each further join is indented four spaces more than the previous one.
                    Separator += "    "
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine("Where")
            Response.WriteLine("")
            ' The Where clause is written without a check, since the foreign-key guard means at
            ' least one condition follows; conditions are qualified with [Table] to avoid clashing
            ' with the joined tables' columns.
            Separator = "    "
            For Each Column In Table.PrimaryKeys
                Response.WriteLine(Separator + "((@" + GetProperName(Column.Name, False) + " Is Null) Or ([" + Table.Name + "].[" + Column.Name + "] = @" + GetProperName(Column.Name, False) + "))")
                Separator = "And "
            Next
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    Response.WriteLine(Separator + "((@" + GetProperName(Column.Name, False) + " Is Null) Or ([" + Table.Name + "].[" + Column.Name + "] = @" + GetProperName(Column.Name, False) + "))")
                    Separator = "And "
                End If
            Next

            Response.WriteLine(")")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the procedure that wraps the expanded function.
    ''' </summary>
    Public Function spS_TableX_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return GetSqlObjectName(Table, SqlObjectType.SpFull, False)
    End Function
    ''' <summary>
    ''' Writes a procedure over fnTableX: it lists the referenced tables in a header comment and
    ''' returns the expanded columns as rows or as XML.
    ''' </summary>
    Public Sub spS_TableX(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The stored procedure was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Not Table.HasForeignKey Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no foreign key. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            GetReccurentSPSQLHeader(Table, SqlObjectType.SpFull)

            Response.WriteLine("")
            Response.WriteLine("/*")
            Response.WriteLine(GetString(9, DynamicParameters_Language.ToString(), Table.Name))
            Dim Column As Olymars.SqlDbScan.Column
            Dim Column2 As Olymars.SqlDbScan.Column
            ' The comment block names each referenced table and the column through which it is
            ' reached.
            For Each Column In Table.ForeignKeys
                Response.WriteLine(Chr(9) + "[" + Column.ForeignTable.Name + "] (via [" + Column.Name + "])")
            Next
            Response.WriteLine("*/")
            Response.WriteLine("")

            Response.WriteLine("(")

            Dim Separator As String
            Dim fulltype As String
            Separator = " "
            For Each Column In Table.PrimaryKeys
                fulltype = Column.SqlFullType
                Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + fulltype + " = Null" + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                If Separator.Trim = "" Then Separator = ","
            Next
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    fulltype = Column.SqlFullType
                    Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + fulltype + " = Null" + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                    If Separator.Trim = "" Then Separator = ","
                End If
            Next

            ' The leading comma is correct here because the foreign-key guard ensures at least one
            ' filter parameter was written before.
            Response.WriteLine(",@ReturnXML [bit] = 0 " + GetString(8, DynamicParameters_Language.ToString()))

            Response.WriteLine(")")
            Response.WriteLine("")
#Region "Code Specific To spSX"
            Response.WriteLine(GetString(7, DynamicParameters_Language.ToString()))
#End Region

            Response.WriteLine("")
            Response.WriteLine("As")
            Response.WriteLine("")

            Comment(True)

            Response.WriteLine("")
            Response.WriteLine("If @ReturnXML Is Null")
            Response.WriteLine(Chr(9) + "Set @ReturnXML = 0")
            Response.WriteLine("")
            Response.WriteLine("If @ReturnXML = 0")
            Response.WriteLine(Chr(9) + "Begin")
            Response.WriteLine(Chr(9) + Chr(9) + "Select")
            Response.WriteLine("")

            Separator = " "
            For Each Column In Table.Columns
                Response.WriteLine(Chr(9) + Chr(9) + Separator + "[" + Table.Name + "_Records].[" + Column.Name + "]")
                If Separator = " " Then Separator = ","
            Next

            Dim ObjTable As Olymars.SqlDbScan.Table

            ' These column names equal the [Column_ReferencedColumn] aliases that fnTableX
            ' produces; the two loops must visit foreign keys and columns in the same order and
            ' filter.
            For Each Column In Table.Columns
                If Column.IsForeignKey Then
                    ObjTable = Column.ForeignTable
                    For Each Column2 In ObjTable.Columns
                        Response.WriteLine(Chr(9) + Chr(9) + Separator + "[" + Table.Name + "_Records].[" + Column.Name + "_" + Column2.Name + "]")
                        If Separator = " " Then Separator = ","
                    Next
                End If
            Next

            Dim Primaries As String = ""
            For Each Column In Table.PrimaryKeys
                Primaries += ", @" + GetProperName(Column.Name, False)
            Next
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    Primaries += ", @" + GetProperName(Column.Name, False)
                End If
            Next

            ' No length check is made because the foreign-key guard means at least one filter
            ' parameter was added, so Primaries is never empty here.
            Primaries = Primaries.Substring(2)

            Response.WriteLine("")
            Response.WriteLine(Chr(9) + Chr(9) + "From [" + GetSqlObjectName(Table, SqlObjectType.FnFull, False) + "](" + Primaries + ") As [" + Table.Name + "_Records]")
            Response.WriteLine(Chr(9) + "End")

            Response.WriteLine("")
            Response.WriteLine("Else")
            Response.WriteLine("")
            Response.WriteLine(Chr(9) + "Begin")
            Response.WriteLine(Chr(9) + Chr(9) + "Select")
            Response.WriteLine("")

            Separator = " "
            For Each Column In Table.Columns
                Response.WriteLine(Chr(9) + Chr(9) + Separator + "[" + Table.Name + "_Records].[" + Column.Name + "]")
                If Separator = " " Then Separator = ","
            Next

            For Each Column In Table.Columns
                If Column.IsForeignKey Then
                    ObjTable = Column.ForeignTable
                    For Each Column2 In ObjTable.Columns
                        Response.WriteLine(Chr(9) + Chr(9) + Separator + "[" + Table.Name + "_Records].[" + Column.Name + "_" + Column2.Name + "]")
                        If Separator = " " Then Separator = ","
                    Next
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine(Chr(9) + Chr(9) + "From [" + GetSqlObjectName(Table, SqlObjectType.FnFull, False) + "](" + Primaries + ") As [" + Table.Name + "_Records]")
            Response.WriteLine("")
            ' The XML branch matches spS_Table's: same select, plus FOR XML AUTO with elements,
            ' schema and base64 binaries.
            Response.WriteLine(Chr(9) + Chr(9) + "For XML Auto, Elements, XMLData, BINARY BASE64")
            Response.WriteLine(Chr(9) + "End")
            Response.WriteLine("")
            Response.WriteLine("Return(@@RowCount)")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the function that adds display text for each foreign key.
    ''' </summary>
    Public Function fnTableWithDisplay_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return GetSqlObjectName(Table, SqlObjectType.FnSelectDisplay, False)
    End Function
    ''' <summary>
    ''' Writes a function that returns every column of the table and, after each foreign-key column,
    ''' a [Column_Display] column taken from the referenced table's display function.
    ''' </summary>
    Public Sub fnTableWithDisplay(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The function was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Not Table.HasForeignKey Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no foreign key. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            Dim LinkedServerNameIfAny As String
            If DynamicParameters_LinkedServerNameIfAny <> "" Then
                LinkedServerNameIfAny = DynamicParameters_LinkedServerNameIfAny
                If Not LinkedServerNameIfAny.EndsWith(".") Then LinkedServerNameIfAny += "."
            Else
                LinkedServerNameIfAny = ""
            End If

            GetReccurentFunctionSQLHeader(Table, SqlObjectType.FnSelectDisplay)

            Response.WriteLine("(")

            Dim Column As Olymars.SqlDbScan.Column
            Dim Column2 As Olymars.SqlDbScan.Column
            Dim Separator As String
            Dim Counter As Integer
            Separator = " "
            For Each Column In Table.PrimaryKeys
                Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null")
                If Separator.Trim = "" Then Separator = ","
            Next
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null")
                    If Separator.Trim = "" Then Separator = ","
                End If
            Next

            Response.WriteLine(")")
            Response.WriteLine("")

            Comment(True)

            Response.WriteLine("")
            Response.WriteLine("Returns Table")
            Response.WriteLine("")
            Response.WriteLine("As")
            Response.WriteLine("")
            Response.WriteLine("Return")
            Response.WriteLine("(")
            Response.WriteLine("Select")

            Separator = " "
            Dim ObjTable As Olymars.SqlDbScan.Table
            Counter = 1
            ' Each foreign-key column is followed by its Display value, read through the alias
            ' ObjTable.Name plus Counter; the join loop restarts Counter at 1 and visits the same
            ' columns in the same order.
            For Each Column In Table.Columns
                Response.WriteLine(Chr(9) + Separator + "[" + Table.Name + "].[" + Column.Name + "]")
                If Separator = " " Then Separator = ","
                If Column.IsForeignKey Then
                    ObjTable = Column.ForeignTable
                    Response.WriteLine(Chr(9) + Separator + "[" + ObjTable.Name + Counter.ToString() + "].[Display] [" + Column.Name + "_Display]")
                    Counter += 1
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine("From " + LinkedServerNameIfAny + "[" + Table.Owner + "].[" + Table.Name + "]")

            Counter = 1
            Separator = "    "
            For Each Column In Table.Columns
                If Column.IsForeignKey Then
                    ObjTable = Column.ForeignTable

                    ' Builds one Null argument per parameter of the referenced table's display
                    ' function, its keys then its non-key foreign keys, so that function returns
                    ' all its rows. A referenced table with one key and one non-key foreign key
                    ' gives "Null, Null".
                    Dim parameters As String = ""
                    If Column.ForeignTable.HasPrimaryKey Then
                        For Each Column2 In Column.ForeignTable.PrimaryKeys
                            parameters += "Null, "
                        Next
                    End If
                    If Column.ForeignTable.HasForeignKey Then
                        For Each Column2 In Column.ForeignTable.ForeignKeys
                            If Not Column2.IsPrimaryKey Then
                                parameters += "Null, "
                            End If
                        Next
                    End If
                    ' Trims the trailing ", "; when the referenced table has neither keys nor
                    ' non-key foreign keys the string is empty, Substring raises, and the Catch
                    ' reports a Problem.
                    parameters = parameters.Substring(0, parameters.Length - 2)

                    ' id is the 1-based position of the referenced key among the referenced
                    ' table's keys, matching the [IDn] alias from fnTableDisplay. With keys
                    ' (CountryId, RegionId) and this column pointing at RegionId, id is 2 and the
                    ' join uses [ID2].
                    Dim id As Integer = 0
                    For Each Column2 In ObjTable.PrimaryKeys
                        id += 1
                        If Column2.Name = Column.ForeignPrimaryKey.Name Then Exit For
                    Next

                    ' The function name is requested with True here, unlike the header calls.
                    ' Nullable foreign keys use Left Outer Join so rows without a reference are
                    ' kept.
                    If Column.AllowsNull Then
                        Response.WriteLine(Separator + "Left Outer Join " + GetSqlObjectName(ObjTable, SqlObjectType.FnDisplay, True) + "(" + parameters + ") [" + ObjTable.Name + Counter.ToString() + "] On [" + Column.Name + "] = [" + ObjTable.Name + Counter.ToString() + "].[ID" + id.ToString() + "]")
                    Else
                        Response.WriteLine(Separator + "Inner Join " + GetSqlObjectName(ObjTable, SqlObjectType.FnDisplay, True) + "(" + parameters + ") [" + ObjTable.Name + Counter.ToString() + "] On [" + Column.Name + "] = [" + ObjTable.Name + Counter.ToString() + "].[ID" + id.ToString() + "]")
                    End If

                    Counter += 1
                    Separator += "    "
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine("Where")
            Response.WriteLine("")
            ' The Where clause is always written here, since the foreign-key guard means at least
            ' one condition follows.
            Separator = "    "
            For Each Column In Table.PrimaryKeys
                Response.WriteLine(Separator + "((@" + GetProperName(Column.Name, False) + " Is Null) Or ([" + Column.Name + "] = @" + GetProperName(Column.Name, False) + "))")
                Separator = "And "
            Next
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    Response.WriteLine(Separator + "((@" + GetProperName(Column.Name, False) + " Is Null) Or ([" + Column.Name + "] = @" + GetProperName(Column.Name, False) + "))")
                    Separator = "And "
                End If
            Next

            Response.WriteLine(")")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the procedure that wraps fnTableWithDisplay.
    ''' </summary>
    Public Function spTableWithDisplay_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return GetSqlObjectName(Table, SqlObjectType.SpSelectDisplay, False)
    End Function
    ''' <summary>
    ''' Writes a select procedure over fnTableWithDisplay that mirrors spS_Table but also returns
    ''' each [Column_Display] column.
    ''' </summary>
    Public Sub spTableWithDisplay(ByVal Table As Olymars.SqlDbScan.Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The stored procedure was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Table.Columns.Count < 1 Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no column. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            If Not Table.HasForeignKey Then
                Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Information
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no foreign key. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If

            GetReccurentSPSQLHeader(Table, SqlObjectType.SpSelectDisplay)

            Response.WriteLine("")
            Response.WriteLine(GetString(6, DynamicParameters_Language.ToString(), Table.Name))
            Response.WriteLine("")
            Response.WriteLine("(")

            Dim Column As Olymars.SqlDbScan.Column
            Dim Separator As String
            Separator = " "
            If Table.HasPrimaryKey Then
                For Each Column In Table.PrimaryKeys
                    Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null" + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                    ' The comma is set after every key, the same effect as the Trim test in the
                    ' loop that follows.
                    Separator = ","
                Next
            End If
            If Table.HasForeignKey Then
                For Each Column In Table.Columns
                    If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                        Response.WriteLine(Separator + "@" + GetProperName(Column.Name, False) + " " + Column.SqlFullType + " = Null" + GetString(2, DynamicParameters_Language.ToString(), Table.Name, Column.Name))
                        If Separator.Trim = "" Then Separator = ","
                    End If
                Next
            End If

            ' @ReturnXML is led by a comma because the foreign-key guard ensures a filter
            ' parameter was written first.
            Response.WriteLine(Separator + "@ReturnXML [bit] = 0 " + GetString(8, DynamicParameters_Language.ToString()))

            Response.WriteLine(")")
            Response.WriteLine("")
#Region "Code Specific To spS"
            Response.WriteLine(GetString(7, DynamicParameters_Language.ToString()))
#End Region

            Response.WriteLine("")
            Response.WriteLine("As")
            Response.WriteLine("")

            Comment(True)

            Response.WriteLine("")
            Response.WriteLine("If @ReturnXML Is Null")
            Response.WriteLine(Chr(9) + "Set @ReturnXML = 0")
            Response.WriteLine("")
            Response.WriteLine("If @ReturnXML = 0")
            Response.WriteLine(Chr(9) + "Begin")
            Response.WriteLine(Chr(9) + Chr(9) + "Select")
            Response.WriteLine("")

            Separator = " "
            For Each Column In Table.Columns
                Response.WriteLine(Chr(9) + Chr(9) + Separator + "[" + Table.Name + "_Records].[" + Column.Name + "]")
                If Separator = " " Then Separator = ","

                ' These names must match the [Column_Display] aliases written by
                ' fnTableWithDisplay.
                If Column.IsForeignKey Then
                    Response.WriteLine(Chr(9) + Chr(9) + Separator + "[" + Table.Name + "_Records].[" + Column.Name + "_Display]")
                End If
            Next

            Dim Primaries As String
            Primaries = ""

            For Each Column In Table.PrimaryKeys
                Primaries += ", @" + GetProperName(Column.Name, False)
            Next
            For Each Column In Table.Columns
                If Column.IsForeignKey And Not Column.IsPrimaryKey Then
                    Primaries += ", @" + GetProperName(Column.Name, False)
                End If
            Next

            ' The length check keeps Substring from failing on an empty list, though the
            ' foreign-key guard already ensures at least one parameter.
            If Primaries.Length > 1 Then Primaries = Primaries.Substring(2)

            Response.WriteLine("")
            Response.WriteLine(Chr(9) + Chr(9) + "From [" + GetSqlObjectName(Table, SqlObjectType.FnSelectDisplay, False) + "](" + Primaries + ") As [" + Table.Name + "_Records]")
            Response.WriteLine(Chr(9) + "End")
            Response.WriteLine("")
            Response.WriteLine("Else")
            Response.WriteLine("")
            Response.WriteLine(Chr(9) + "Begin")
            Response.WriteLine(Chr(9) + Chr(9) + "Select")
            Response.WriteLine("")

            Separator = " "
            For Each Column In Table.Columns
                Response.WriteLine(Chr(9) + Chr(9) + Separator + "[" + Table.Name + "_Records].[" + Column.Name + "]")
                If Separator = " " Then Separator = ","
                If Column.IsForeignKey Then
                    Response.WriteLine(Chr(9) + Chr(9) + Separator + "[" + Table.Name + "_Records].[" + Column.Name + "_Display]")
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine(Chr(9) + Chr(9) + "From [" + GetSqlObjectName(Table, SqlObjectType.FnSelectDisplay, False) + "](" + Primaries + ") As [" + Table.Name + "_Records]")
            Response.WriteLine("")
            Response.WriteLine(Chr(9) + Chr(9) + "For XML Auto, Elements, XMLData, BINARY BASE64")
            Response.WriteLine(Chr(9) + "End")
            Response.WriteLine("")
            Response.WriteLine("Return(@@RowCount)")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

#End Region

#Region "X Functions"
    ''' <summary>
    ''' Name of the database-wide index rebuild procedure; no table applies, so GetSqlObjectName
    ''' receives Nothing.
    ''' </summary>
    Public Function spX_xRebuildIndexes_GetName() As String
        Return GetSqlObjectName(Nothing, SqlObjectType.SpRebuildIndexes, False)
    End Function
    ''' <summary>
    ''' Writes one DBCC DBREINDEX per table in Application.Tables; the empty index name rebuilds all
    ''' indexes of each table, with fill factor 70.
    ''' </summary>
    Public Sub spX_xRebuildIndexes()
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = "The stored procedure was successfully generated."
            GetReccurentSPSQLHeader(Nothing, SqlObjectType.SpRebuildIndexes)

            Response.WriteLine("")
            Response.WriteLine("As")
            Response.WriteLine("")
            Comment(True)
            Response.WriteLine("")
            Response.WriteLine("Set NoCount On")
            Response.WriteLine("")

            Dim Table As Olymars.SqlDbScan.Table
            For Each Table In Application.Tables
                ' Table names are owner-qualified only; the linked-server prefix is not applied to
                ' these statements.
                Response.WriteLine("DBCC DBREINDEX ('[" + Table.Owner + "].[" + Table.Name + "]', '', 70)")
            Next

            Response.WriteLine("")
            Response.WriteLine("Set NoCount Off")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Name of the procedure that empties the whole database; no table applies, so Nothing is
    ''' passed.
    ''' </summary>
    Public Function spD_xDeleteDatabase_GetName() As String
        Return GetSqlObjectName(Nothing, SqlObjectType.SpDeleteDatabase, False)
    End Function
    ''' <summary>
    ''' Writes a procedure that deletes all rows of every table, in an order worked out by
    ''' DeleteAll, and returns the total of rows deleted.
    ''' </summary>
    Public Sub spD_xDeleteDatabase()
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = "The stored procedure was successfully generated."
            GetReccurentSPSQLHeader(Nothing, SqlObjectType.SpDeleteDatabase)
            Response.WriteLine("")
            Response.WriteLine(GetString(10, DynamicParameters_Language.ToString()))
            Response.WriteLine("")
            ' The comment banner is written before "As" here, after the text from GetString index
            ' 10.
            Comment(True)
            Response.WriteLine("")
            Response.WriteLine("As")
            Response.WriteLine("")
            Response.WriteLine("Set NoCount On")
            Response.WriteLine("")
            ' @RowCount starts at 0 because DeleteAll adds @@RowCount to it after each Delete.
            Response.WriteLine("Declare @RowCount int")
            Response.WriteLine("Set @RowCount = 0")
            Response.WriteLine("")
            DeleteAll()
            Response.WriteLine("")
            Response.WriteLine("Set NoCount Off")
            Response.WriteLine("")
            Response.WriteLine("Return(@RowCount)")
            Response.WriteLine("")
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Problem
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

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

            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Computes a delete order in which tables depending on a table come before it, then writes one
    ''' Delete per table. Tables is the ";"-delimited output order and PastTables the ";"-delimited
    ''' set already visited; both start as ";" so each entry is framed by semicolons.
    ''' </summary>
    Private Sub DeleteAll()
        Dim Table As Olymars.SqlDbScan.Table
        Dim Tables As String = ";"
        Dim PastTables As String = ";"
        For Each Table In Application.Tables
            ' Tables already placed by an earlier recursion are skipped; the test includes the
            ' trailing ";", so the full bracketed name must match.
            If InStr(Tables, "[" + Table.Owner + "].[" + Table.Name + "];") = 0 Then
                ' The table is marked visited before Delete walks its dependents, so a cycle
                ' leading back to it stops.
                PastTables = PastTables + "[" + Table.Owner + "].[" + Table.Name + "];"
                Delete(Table, Tables, PastTables)
            End If
        Next

        ' Splitting ";A;B;" gives "", "A", "B", ""; the loop stops one short of the upper bound to
        ' skip the last empty item, and the Trim test skips the first. Tables
        ' ";[dbo].[Line];[dbo].[Order];" writes Delete From [dbo].[Line], then Delete From
        ' [dbo].[Order].
        Dim Items() As String = Tables.Split(";".ToCharArray())
        Dim i As Integer
        For i = 0 To Items.GetUpperBound(0) - 1
            If Items(i).Trim <> "" Then
                Response.WriteLine("Delete From " + Items(i))
                ' Adds up the rows deleted from every table, since @@RowCount holds the last Delete's only.
                Response.WriteLine("Set @RowCount = @RowCount + @@RowCount")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Depth-first walk: each table in TablesDependingOnThisTable is placed before Table itself, so
    ''' a dependent's Delete precedes its parent's. Both strings are ByRef, so the whole recursion
    ''' shares one order and one visited set.
    ''' </summary>
    Private Sub Delete(ByVal Table As Olymars.SqlDbScan.Table, ByRef Tables As String, ByRef PastTables As String)
        Dim LinkedTable As Olymars.SqlDbScan.Table
        For Each LinkedTable In Table.TablesDependingOnThisTable
            ' A dependent already placed or already visited is not entered again, which stops
            ' cycles such as two tables depending on each other; a table listed as depending on
            ' itself is ignored.
            If InStr(Tables, "[" + LinkedTable.Owner + "].[" + LinkedTable.Name + "]") = 0 And "[" + Table.Owner + "].[" + Table.Name + "]" <> "[" + LinkedTable.Owner + "].[" + LinkedTable.Name + "]" Then
                If InStr(PastTables, "[" + LinkedTable.Owner + "].[" + LinkedTable.Name + "]") = 0 And "[" + Table.Owner + "].[" + Table.Name + "]" <> "[" + LinkedTable.Owner + "].[" + LinkedTable.Name + "]" Then
                    ' Marked visited before recursing, so if this dependent's own dependents lead
                    ' back to it the walk stops.
                    PastTables = PastTables + "[" + LinkedTable.Owner + "].[" + LinkedTable.Name + "];"
                    Delete(LinkedTable, Tables, PastTables)
                End If
            End If
        Next
        ' Appended only after all dependents are placed, giving the child-before-parent order;
        ' with Line depending on Order, Delete(Order) appends Line first and then Order.
        Tables = Tables + "[" + Table.Owner + "].[" + Table.Name + "];"
    End Sub

    ''' <summary>
    ''' Writes the shared header through CSComment, then a banner: True warns that changes are lost
    ''' on regeneration, False says they are kept. The display function and procedure, which are not
    ''' overwritten once they exist, pass False.
    ''' </summary>
    Private Sub Comment(ByVal IsRegenerated As Boolean)
        CSComment(Application, Response, Source, 0, DynamicParameters_Language.ToString(), DynamicParameters_DeveloperAlias)
        If IsRegenerated Then
            Response.WriteLine("")
            Response.WriteLine("--" + Chr(9) + "IMPORTANT:")
            Response.WriteLine("--" + Chr(9) + "Changes to this SQL code may cause incorrect behavior")
            Response.WriteLine("--" + Chr(9) + "and will be lost if the code is regenerated. ")
            Response.WriteLine("")
        Else
            Response.WriteLine("")
            Response.WriteLine("--" + Chr(9) + "You can make changes to this SQL code. It will NOT be lost if")
            Response.WriteLine("--" + Chr(9) + "the code is regenerated.")
            Response.WriteLine("")
        End If
    End Sub

    ''' <summary>
    ''' Returns the first primary-key column, or Nothing when the table has no key; with a composite
    ''' key only the first column is returned.
    ''' </summary>
    Private Function GetPrimaryKeyFromTable(ByVal Table As Olymars.SqlDbScan.Table) As Olymars.SqlDbScan.Column
        If Table.PrimaryKeys.Count = 0 Then Return Nothing
        Return Table.PrimaryKeys(0)
    End Function

    ''' <summary>
    ''' Writes an existence check against sysobjects followed by a drop of the procedure, both fixed
    ''' to the dbo owner.
    ''' </summary>
    Private Sub GetReccurentSPSQLDrop(ByVal SPName As String)
        Response.WriteLine("if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[" + SPName + "]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)")
        Response.WriteLine("drop procedure [dbo].[" + SPName + "]")
    End Sub

    ''' <summary>
    ''' Chooses Create or Alter by looking up the name in Application.StoredProcedures; the name
    ''' comes from the same GetSqlObjectName call the _GetName functions make.
    ''' </summary>
    Private Sub GetReccurentSPSQLHeader(ByVal table As Olymars.SqlDbScan.Table, ByVal sqlObjectType As CommonClass.SqlObjectType)
        Dim SPName As String = GetSqlObjectName(table, sqlObjectType, False)
        If Application.StoredProcedures(SPName) Is Nothing Then
            Response.WriteLine("Create Procedure [" + SPName + "]")
        Else
            Response.WriteLine("Alter Procedure [" + SPName + "]")
        End If
    End Sub

    ''' <summary>
    ''' Same choice for functions, checked against Application.InlineTableValuedFunctions.
    ''' </summary>
    Private Sub GetReccurentFunctionSQLHeader(ByVal table As Olymars.SqlDbScan.Table, ByVal sqlObjectType As CommonClass.SqlObjectType)
        Dim FunctionName As String = GetSqlObjectName(table, sqlObjectType, False)
        If Application.InlineTableValuedFunctions(FunctionName) Is Nothing Then
            Response.WriteLine("Create Function [" + FunctionName + "]")
        Else
            Response.WriteLine("Alter Function [" + FunctionName + "]")
        End If
    End Sub

    ''' <summary>
    ''' Returns the character for Code as a String; this class calls it with 9, the tab that indents
    ''' the generated SQL.
    ''' </summary>
    Private Function Chr(ByVal Code As Integer) As String
        Chr = Strings.Chr(Code)
    End Function
#End Region

End Class
