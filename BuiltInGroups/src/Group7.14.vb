' Writes HTML help pages that show sample code for the generated data-bound controls:
' VBStandardControl covers table-based controls in VB syntax, and CSCustomControl covers
' stored-procedure-based controls in C#. Each method writes its markup with Response.WriteLine as
' tab-indented HTML, with sample comments inside FixedComment divs and each sample code line
' ending in a br tag. Both first call a header method that supplies the control variable name and
' the control kind, then write the connection string code, then an Initialize call, then a
' RefreshData form chosen by context and control kind. Web Repeaters, Web DataLists and DataGrids
' get a bare RefreshData; Windows CheckedListBoxes and Web CheckBoxLists get an ArrayList of keys;
' all other kinds get a single-key selection followed by a read of the current record.
Imports Olymars
Imports BuiltInGroupsExtension

Partial Public Class Group7

#Region " Standard Controls "

#Region " VB "
   
   ''' <summary>
   ''' Builds the VB sample for one table, writing it inside a Code div, and takes Table's foreign
   ''' keys and first primary key column as the only inputs for the variables it declares.
   ''' </summary>
   Private Sub VBStandardControl(ByVal Context As String, ByVal Table As SqlDbScan.Table, ByVal ControlClassName As String)

      ' Context can only equal "Web", or "Windows"
      ' ControlClassName can be anything. For example, with the Windows context, the control class name can equal:
      ' "ComboBoxes", "CheckedListBoxes", "DataGrids", and so on.

      Dim Column As SqlDbScan.Column

      Dim TableName As String = commonClass.GetProperName(Application.Database, True)

      Dim VariableName As String

      ' A run of &nbsp; entities used as indentation, so continued lines of the sample call line
      ' up under the opening parenthesis in the browser, where plain spaces would collapse.
      VariableName = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"

      ' The raw table name, not passed through GetProperName, so the emitted Abstract_ member
      ' keeps the table's name exactly as scanned.
      Dim AbstractTableName As String = Table.Name

      Dim RenderBeforeChildControlRendering As String

      Dim CheckControlsName As String
      ' The identifier that every emitted Initialize, RefreshData and RefreshCurrentRecord call is
      ' made on.
      Dim ControlVariableName As String

      ' ControlVariableName and RenderBeforeChildControlRendering get no value in this method
      ' before they are read below, so the sample's variable name and the control kind both come
      ' from this call.
      StandardControlsHeader(Context, Table, ControlClassName, "VB", CheckControlsName, ControlVariableName, RenderBeforeChildControlRendering)

      ' True for the control kinds whose sample skips the primary-key selection and the
      ' current-record block and only calls RefreshData() with no argument. DataGrids count in
      ' either context, while Repeaters and DataLists count only for Web.
      Dim RenderBeforeControlRenderingCheck As Boolean = ((Context = "Web") And (RenderBeforeChildControlRendering = "Repeaters")) Or _
         ((Context = "Web") And (RenderBeforeChildControlRendering = "DataLists")) Or _
         (RenderBeforeChildControlRendering = "DataGrids")

      ' Opens the Code div that holds the whole sample; it is closed only after every branch below
      ' has written its part.
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Let's build a connection string to the database.<br>")
      ' The link goes to the VB page of the table's select procedure, whose name comes from
      ' GetSqlObjectName with SpSelect, and jumps to that page's Connection anchor.
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Note: the connection string policy is described <a href=""../../Stored_Procedures/" & commonClass.GetSqlObjectName(Table, commonClass.SqlObjectType.SpSelect, False) & "_VB.htm#Connection"">here</a>.<br>")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' <br>")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' To see the documentation on how to build this connection string,<br>")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a>")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

      ' Writes the VB form of the connection string code between the comment above and the rest of
      ' the sample.
      GetConnectionStringCode("VB")

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

      ' Only tables with foreign keys get placeholder variables, so a subset of rows can be
      ' requested. Tables without them go straight to a one-argument Initialize.
      If Table.HasForeignKey Then
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Thoses variables are here to specify any foreign keys value in order<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' to get only a subset of the table records.")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

         For Each Column In Table.ForeignKeys
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' TODO: Supply your own value here. Type must be:<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' either " & Column.DotNetType.FullSqlTypesEquivalent & "<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'     or " & Column.DotNetType.FullCommonTypeSystemEquivalent)
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
            ' Declared As Object so that either of the two types named in the comment above can be
            ' assigned. The leading underscore has to match the argument names built for
            ' Initialize and the primary-key branch below.
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim _" & commonClass.GetProperName(Column.Name, False) & " As Object = Nothing<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
         Next
      End If

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Let's initialize the control by specifying the connection string<br>")
      If Table.HasForeignKey Then
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' and all related foreign keys if we want a subset of the current table records.")
      End If
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

      ' Stays empty when the table has no foreign keys, which makes the call read
      ' Initialize(ConnectionString).
      Dim AdditionalParameters As String = ""

      If Table.HasForeignKey Then
         ' Each argument goes on its own HTML line, indented by VariableName, with the comma
         ' leading the line.
         AdditionalParameters = "<br>" & VariableName & ", _"
         For Each Column In Table.ForeignKeys
            ' With foreign keys A and B, the string grows to "<br>indent, _A<br>indent,
            ' _B<br>indent, _". Each trailing ", _" is the comma plus the underscore that prefixes
            ' the next variable name.
            AdditionalParameters &= commonClass.GetProperName(Column.Name, False) & "<br>" & VariableName & ", _"
         Next
         ' Cuts the final three characters ", _", so the example ends as "...B<br>indent". The
         ' closing parenthesis written next then lands on its own indented line.
         AdditionalParameters = AdditionalParameters.Substring(0, AdditionalParameters.Length - 3)
      End If

      ' With no foreign keys this writes X.Initialize(ConnectionString). With keys A and B, the
      ' call spreads over three lines, passing _A and _B after the connection string.
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & ControlVariableName & ".Initialize(ConnectionString" & AdditionalParameters & ")<br>")

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

      ' VB evaluates And before Or, so this reads as (Windows And CheckedListBoxes) Or (Web And
      ' CheckBoxLists). These are the multi-check controls, which take a list of keys instead of a
      ' single one.
      If (Context = "Windows") And (RenderBeforeChildControlRendering = "CheckedListBoxes") Or _
            ((Context = "Web") And (RenderBeforeChildControlRendering = "CheckBoxLists")) Then

         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' If you want the control to check automatically one or more<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' specific records, fill an ArrayList (<a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemCollectionsArrayListClassTopic.htm"">System.Collections.ArrayList</a>)<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' with the desired primay keys.")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
         ' Table.PrimaryKeys(0) is read without a check, so this path needs at least one primary
         ' key column. For a composite key, only the first column's name is used.
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim ArrayOf_" & commonClass.GetProperName(Table.PrimaryKeys(0).Name, True) & " As New _<br>")
         ' The VB line continuation at the end of the line above puts the New expression on a
         ' second line, indented by the same run of &nbsp; entities.
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & VariableName & "System.Collections.ArrayList()<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ArrayOf_" & commonClass.GetProperName(Table.PrimaryKeys(0).Name, True) & ".Add(...)<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ArrayOf_" & commonClass.GetProperName(Table.PrimaryKeys(0).Name, True) & ".Add(...)<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
         ' Passes the whole ArrayList, so every key added above is checked after the refresh.
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & ControlVariableName & ".RefreshData(ArrayOf_" & commonClass.GetProperName(Table.PrimaryKeys(0).Name, True) & ")<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' If a record is selected in the control, we can ask the control<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' to refresh all the table fields related to this record.")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
      Else

         ' Single-selection controls outside the three grouped kinds get a sample that selects one
         ' record by key; per the emitted comment, Nothing selects the first record.
         If Not RenderBeforeControlRenderingCheck Then
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' If you want the control to select automatically a specific record,<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' give the desired primay key. If a null value is supplied, the control<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' will select the first record.")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

            ' if the primary key is a foreign key
            If Table.Columns(Table.PrimaryKeys(0).Name).IsForeignKey Then
               ' There is no Dim here, because a primary key that is also a foreign key was
               ' already declared as _Name in the foreign-key loop above. Declaring it again would
               ' make the sample redeclare the variable.
               Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "_" & commonClass.GetProperName(Table.PrimaryKeys(0).Name, False) & " = Nothing<br>")
               Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
               Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & ControlVariableName & ".RefreshData(_" & commonClass.GetProperName(Table.PrimaryKeys(0).Name, False) & ")<br>")
               ' element is a normal column
            Else
               ' A primary key that is not a foreign key has no variable yet, so it is declared
               ' here with the same underscore naming.
               Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim _" & commonClass.GetProperName(Table.PrimaryKeys(0).Name, False) & " As Object = Nothing<br>")
               Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
               Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & ControlVariableName & ".RefreshData(_" & commonClass.GetProperName(Table.PrimaryKeys(0).Name, False) & ")<br>")
            End If
         Else
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
            ' The grouped kinds are refreshed with no key argument, and no selection sample is
            ' written for them.
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & ControlVariableName & ".RefreshData()<br>")
         End If
      End If

      ' The current-record block is written for every kind except the three grouped ones,
      ' including the multi-check controls. The If it emits is closed by the End If written after
      ' the column loop.
      If Not RenderBeforeControlRenderingCheck Then
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' Once a record is selected in the control, we can ask the control<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "' to refresh all the table fields related to this record.")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
         ' The &lt;&gt; entities make the browser display the VB not-equal operator instead of
         ' parsing it as a tag. The -1 test keeps RefreshCurrentRecord from running when nothing
         ' is selected.
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "If " & ControlVariableName & ".SelectedIndex &lt;&gt; -1 Then<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;" & ControlVariableName & ".RefreshCurrentRecord()<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;' We can now access all the table fields via the abstract class")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

         ' Every column that is not part of the primary key gets a null check and a read through
         ' Abstract_<table>.Col_<column>. Key columns are skipped, and a table with only key
         ' columns gets no reads.
         For Each Column In Table.Columns
            If Not Column.IsPrimaryKey Then
               ' The column name goes through GetProperName(…, False), while the table part stays
               ' raw, so the two parts of the emitted path follow different naming rules.
               Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;If Not(" & ControlVariableName & ".Abstract_" & AbstractTableName & ".Col_" & commonClass.GetProperName(Column.Name, False) & ".IsNull) Then<br>")
               Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;... = " & ControlVariableName & ".Abstract_" & AbstractTableName & ".Col_" & commonClass.GetProperName(Column.Name, False) & "<br>")
               Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;End If<br>")
               Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
            End If
         Next

         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End If<br>")
      End If

      ' Closes the Code div opened at the start of the sample.
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

      ' This method opens neither of these two blockquotes, so changing how many are closed here
      ' shifts the page nesting set up before the method runs.
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & "</blockquote>")
      Response.WriteLine("" & vbTab & vbTab & vbTab & "</blockquote>")

   End Sub

#End Region

#End Region

#Region " Custom Controls "

#Region " C# "

   ''' <summary>
   ''' C# counterpart for controls built on a stored procedure. The sample variables come from the
   ''' procedure's parameters, and the field names shown in the comments come from its first
   ''' resultset.
   ''' </summary>
   Private Sub CSCustomControl(ByVal Context As String, ByVal StoredProcedure As SqlDbScan.StoredProcedure, ByVal ControlClassName As String)

      Dim RenderBeforeChildControlRendering As String
      Dim ControlName As String
      Dim ControlVariableName As String
      ' ControlClassName can be anything.

      Dim TableName As String = commonClass.GetProperName(Application.Database, True)

      Dim RenderBeforeControlRenderingCheck As Boolean
      ' Set to True only when parameter variables are written. It decides whether the Initialize
      ' comment also mentions the stored procedure parameters.
      Dim ConstructorParameters As Boolean

      Dim CommonArguments As String

      ' The parameter count must exceed this value before any parameter variables are written. It
      ' is raised to 2 when a related table is found.
      Dim StartIndex As Integer = 1

      ' Indentation made of &nbsp; entities. It is used for the continued lines of the Initialize
      ' call and to indent each field name in the listing.
      CommonArguments = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"

      ' Collects one ", _Name" argument line per parameter variable. If the parameter block never
      ' runs, it stays Nothing, and VB string concatenation then treats it as an empty string.
      Dim PrecoGeneratedCode As String

      ' Nothing when no related table exists. This decides StartIndex.
      Dim ParentTable As SqlDbScan.Table = commonClass.FindRelatedTable(Application, StoredProcedure, commonClass.SqlObjectType.SpNone)

      ' As in the VB method, ControlVariableName and RenderBeforeChildControlRendering are read
      ' later but get their values only through this call.
      CustomControlsHeader(Context, StoredProcedure, ControlClassName, "C#", ControlName, ControlVariableName, RenderBeforeChildControlRendering)

      ' Same grouping as the VB method: Web DataLists, Web Repeaters, and DataGrids in either
      ' context skip the value and display members and the key selection.
      RenderBeforeControlRenderingCheck = ((Context = "Web") And (RenderBeforeChildControlRendering = "DataLists")) Or _
          ((Context = "Web") And (RenderBeforeChildControlRendering = "Repeaters")) Or _
         (RenderBeforeChildControlRendering = "DataGrids")

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""Code"">")

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// Let's build a connection string to the database.<br>")
      ' The link targets the C# page named after the stored procedure itself, not after a table's
      ' select procedure.
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// Note: the connection string policy is described <a href=""../../Stored_Procedures/" & StoredProcedure.Name & "_CS.htm#Connection"">here</a>.<br>")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// <br>")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// To see the documentation on how to build this connection string,<br>")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a>")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

      ' Writes the C# form of the connection string code.
      GetConnectionStringCode("CS")

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

      If Not ParentTable Is Nothing Then
         StartIndex = 2
      End If

      ConstructorParameters = False

      ' Example: a procedure with 2 parameters and a related table gives 2 > 2, which is false, so
      ' no variables are written. The same procedure without a related table gives 2 > 1, so the
      ' variables are written.
      If StoredProcedure.Parameters.Count > StartIndex Then
         ConstructorParameters = True

         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// Thoses variables are here to allow you to specify some values<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// for the underlying stored procedure parameters.")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

         Dim Parameter As SqlDbScan.Parameter

         PrecoGeneratedCode = ""

         For Each Parameter In StoredProcedure.Parameters
            ' The return value gets no variable, since Initialize takes input values only.
            If Not Parameter.Direction = SqlDbScan.ParameterDirection.ReturnValue Then
               ' @ReturnXML is also left out of the variables and the Initialize arguments.
               If Not Parameter.Name = "@ReturnXML" Then
                  ' Drops the first character, the @ of a SQL parameter name, before the name is
                  ' formatted. For example, "@OrderId" becomes "OrderId".
                  Dim ParameterName As String = commonClass.GetProperName(Parameter.Name.Substring(1, Parameter.Name.Length - 1), True)

                  Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
                  Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// TODO: Supply your own value here. Type must be:<br>")
                  Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// either " & Parameter.DotNetType.FullSqlTypesEquivalent & "<br>")
                  Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "//     or " & Parameter.DotNetType.FullCommonTypeSystemEquivalent)
                  Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                  ' Typed as object, initialized to null, so either of the two types listed in the
                  ' comment above can be assigned.
                  Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "object _" & ParameterName & " = null;<br>")
                  Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
                  ' For parameter OrderId this appends "indent, _OrderId<br>", so each argument
                  ' goes on its own line with a leading comma.
                  PrecoGeneratedCode &= CommonArguments & ", _" & ParameterName & "<br>"
               End If
            End If
         Next

      End If

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// Let's initialize the control by specifying the connection string<br>")

      If ConstructorParameters Then
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// and all the needed parameters to call the underlying stored<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// procedure.<br>")
      End If

      ' Only the non-grouped kinds need a value member and a display member, so only they get this
      ' explanation and the field list.
      If Not RenderBeforeControlRenderingCheck Then
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "//<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// You need also to specify which field will be used for both the<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// ""Value Member"" and the ""Display Member"".<br>")

         ' The field list is written only when the procedure returns data; otherwise the comment
         ' stops at the member explanation.
         If StoredProcedure.ReturnsData Then
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// You can use one of the following field names:<br>")

            Dim Field As SqlDbScan.Field

            ' Only the first resultset is read, which matches the Resultset1 helper path written a
            ' few lines below.
            For Each Field In StoredProcedure.Resultsets(0).Fields
               Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "//" & CommonArguments & "-> [" & Field.Name & "]<br>")
            Next

            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "//<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// Note that a helper exists to help you write a field name<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// quickly, using the Visual Studio.NET intellisense technology:<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// It is located here:<br>")
            ' The emitted helper path is built from the stored procedure's name followed by
            ' .Resultset1.Fields.
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// StoredProcedures." & StoredProcedure.Name & ".Resultset1.Fields<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
         End If

      End If

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

      ' Grouped kinds take only the connection string and the parameter arguments. The other kinds
      ' also get two quoted placeholders, for the value and display members, before the
      ' parameters.
      If RenderBeforeControlRenderingCheck Then
         ' With one parameter OrderId this writes X.Initialize(ConnectionString, then ", _OrderId"
         ' on the next line, then ");" on an indented line.
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & ControlVariableName & ".Initialize(ConnectionString<br>" & PrecoGeneratedCode & CommonArguments & ");<br>")
      Else
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & ControlVariableName & ".Initialize(ConnectionString<br>" & CommonArguments & ", ""Value Member here""<br>" & CommonArguments & ", ""Display Member here""<br>" & PrecoGeneratedCode & CommonArguments & ");<br>")
      End If

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

      ' The same precedence applies as in the VB method: the two context-and-kind pairs are each
      ' joined with And, then combined with Or.
      If (Context = "Windows") And (RenderBeforeChildControlRendering = "CheckedListBoxes") Or _
         ((Context = "Web") And (RenderBeforeChildControlRendering = "CheckBoxLists")) Then

         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// If you want the control to check automatically one or more<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// specific records, fill an ArrayList (<a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemCollectionsArrayListClassTopic.htm"">System.Collections.ArrayList</a>)<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// with the desired primay keys.")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
         ' Here the list has the fixed name PrimaryKeys, because a stored procedure supplies no
         ' primary-key column name to build one from.
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "System.Collections.ArrayList PrimaryKeys =<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & CommonArguments & "new System.Collections.ArrayList();<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "PrimaryKeys.Add(...);<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "PrimaryKeys.Add(...);<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & ControlVariableName & ".RefreshData(PrimaryKeys);<br>")
         Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")

      Else
         If Not RenderBeforeControlRenderingCheck Then
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""FixedComment"">")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// If you want the control to select automatically a specific<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// record, give the desired primay key. If a null value is supplied,<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// the control will select the first record.")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
            ' A single untyped key. The emitted comment says null makes the control select the
            ' first record.
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "object PrimaryKey = null;<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & ControlVariableName & ".RefreshData(PrimaryKey);<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
         Else
            ' The grouped kinds are refreshed with no argument, matching the VB method. Unlike the
            ' VB method, no current-record block follows in this sample.
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "" & ControlVariableName & ".RefreshData();<br>")
            Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>")
         End If
      End If

      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")

      ' As in the VB method, these close two blockquotes that this method did not open.
      Response.WriteLine("" & vbTab & vbTab & vbTab & vbTab & "</blockquote>")
      Response.WriteLine("" & vbTab & vbTab & vbTab & "</blockquote>")

   End Sub

#End Region

#End Region
    
End Class
