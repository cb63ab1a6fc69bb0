Imports Olymars.Executor
Imports Olymars.SqlDbScan
Imports Olymars.SqlCodeGen
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group6

    '''For each table of the Source.DB.Tables collection. The ouput file name should be like "Documentation\Tables\[TableName].htm"
    '''This represent the description of a table included indepth description of column and any important information
    Public Sub Columns(ByVal Table As Table)
        Try
            ' Returning here, before the header is written, leaves the response empty for an
            ' ignored table. The same check opens every page method.
            If Table.MustBeIgnored Then Return

            '** HTML Page Header
            HTMLHeader(Table.Name, "Columns", "../../")
            '****** TABLE DESCRIPTION PART
            Response.WriteLine(vbTab & vbTab & vbTab & "<div class=""MainBody"">")
            ' The text is plural only when there is more than one entry, so one column reads
            ' "column" and three read "columns". A table with no columns also gets the singular
            ' form above an empty list.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "This table has the following column" & IIf(Table.Columns.Count > 1, "s", "") & ":")
            Response.WriteLine(vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & "<br>")

            '******** COLUMN DESCRIPTION PART
            Response.WriteLine(vbTab & vbTab & vbTab & "<UL>")
            For Each Column As Column In Table.Columns
                ' The description comes from the column's extended property and is written as it
                ' stands inside the blockquote. A column without one still gets an item, with an
                ' empty quote.
                Dim Description As String = GetExtendedProperty(Column, ExtendedPropertyEnum.Olymars_Description)
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LI>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainBody"">")
                ' The fragment after "#" is the bare column name, so the Column page has to use
                ' the same column names as its anchors. Otherwise the link opens the page but not
                ' the column.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""../Column/" & Table.Name & ".htm#" & Column.Name & """>" & Column.Name & "</a>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;(" & Column.SqlFullType & "):")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Description)
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</LI>")
            Next
            Response.WriteLine(vbTab & vbTab & vbTab & "</UL>")

            '** HTML Page Footer
            HTMLFooter()
        Catch ex As Exception
            ' The dump is appended to whatever part of the page was already written, so a failed
            ' page holds partial HTML followed by the message and the full exception text.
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

            ' Nothing is rethrown in design mode, so the caller carries on with the next page
            ' after the dialog is closed.
            If (Source.DesignMode) Then
                'The code is currently executed in design mode (i.e. NOT by a scheduled task)
                'We simply display the exception to the developper in an error dialog -- No propagation.
                System.Windows.Forms.MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                'The code is currently executed as part of a scheduled task.
                'We propagate the exception. It will be caught by TaskExecutor.
                'This, in turn, will consider the task as a failure, try to apply the disaster recovery strategy and
                'log the error in the execution history.
                Throw ex
            End If
        End Try
    End Sub

    '''This represent the Primary Keys used in a table. The ouput file name should be like "Documentation\Tables\PrimaryKeys\[TableName].htm"
    '''This represent the description of a table included indepth description of column and any important information
    '''Must return full path to the file that'll be generated for the given Table.
    Public Function PrimaryKeys_GetName(ByVal Table As Table) As String
        ' The path is built from Table.Name alone. Two tables whose Name values match would get
        ' the same file.
        Return "Documentation\Documentation\Tables\PrimaryKeys\" & Table.Name & ".htm"
    End Function
    '''This represent the Primary Keys used in a table. The ouput file name should be like "Documentation\Tables\PrimaryKeys\[TableName].htm"
    '''This represent the description of a table included indepth description of column and any important information
    Public Sub PrimaryKeys(ByVal Table As Table)
        Try
            If Table.MustBeIgnored Then Return
            ' A table without a primary key gets no page at all, not a page with an empty list.
            If Not Table.HasPrimaryKey Then Return

            '** HTML Page Header
            HTMLHeader(Table.Name, "Primary Keys", "../../")
            '****** TABLE DESCRIPTION PART
            Response.WriteLine(vbTab & vbTab & "<div class=""MainBody"">")
            ' With two or more key columns this reads "The following columns are primary keys :",
            ' and with one it reads "column is a primary key".
            Response.WriteLine(vbTab & vbTab & vbTab & "The following column" & IIf(Table.PrimaryKeys.Count > 1, "s are primary keys", " is a primary key") & " :")
            Response.WriteLine(vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & "<br>")

            '******** COLUMN DESCRIPTION PART
            Response.WriteLine(vbTab & vbTab & "<UL>")
            ' Only columns in Table.PrimaryKeys are listed here, in the order of that collection.
            For Each Column As Column In Table.PrimaryKeys
                Dim Description As String = GetExtendedProperty(Column, ExtendedPropertyEnum.Olymars_Description)
                Response.WriteLine(vbTab & vbTab & vbTab & "<LI>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<div class=""MainBody"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""../Column/" & Table.Name & ".htm#" & Column.Name & """>" & Column.Name & "</a>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;(" & Column.SqlFullType & "):")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Description)
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & "</LI>")
            Next
            Response.WriteLine(vbTab & vbTab & "</UL>")

            '** HTML Page Footer
            HTMLFooter()
        Catch ex As Exception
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

            If (Source.DesignMode) Then
                'The code is currently executed in design mode (i.e. NOT by a scheduled task)
                'We simply display the exception to the developper in an error dialog -- No propagation.
                System.Windows.Forms.MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                'The code is currently executed as part of a scheduled task.
                'We propagate the exception. It will be caught by TaskExecutor.
                'This, in turn, will consider the task as a failure, try to apply the disaster recovery strategy and
                'log the error in the execution history.
                Throw ex
            End If
        End Try
    End Sub

    '''This represent the Foreign Keys used in a table. The ouput file name should be like "Documentation\Tables\ForeignKeys\[TableName].htm"
    '''This represent the description of a table included indepth description of column and any important information
    '''Must return full path to the file that'll be generated for the given Table.
    Public Function ForeignKeys_GetName(ByVal Table As Table) As String
        Return "Documentation\Documentation\Tables\ForeignKeys\" & Table.Name & ".htm"
    End Function
    '''This represent the Foreign Keys used in a table. The ouput file name should be like "Documentation\Tables\ForeignKeys\[TableName].htm"
    '''This represent the description of a table included indepth description of column and any important information
    Public Sub ForeignKeys(ByVal Table As Table)
        Try
            If Table.MustBeIgnored Then Return
            ' A table without a foreign key gets no page at all.
            If Not Table.HasForeignKey Then Return

            '** HTML Page Header
            HTMLHeader(Table.Name, "Foreign Keys", "../../")
            '****** TABLE DESCRIPTION PART
            Response.WriteLine(vbTab & vbTab & vbTab & "<div class=""MainBody"">")
            ' The wording follows ForeignKeys.Count in the same way. Each entry in that collection
            ' is treated as a Column below.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "The following column" & IIf(Table.ForeignKeys.Count > 1, "s are foreign keys", " is a foreign key") & " :")
            Response.WriteLine(vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & "<br>")

            '******** COLUMN DESCRIPTION PART
            Response.WriteLine(vbTab & vbTab & vbTab & "<UL>")
            ' Only columns in Table.ForeignKeys are listed, each linking to its own entry on this
            ' table's Column page.
            For Each Column As Column In Table.ForeignKeys
                Dim Description As String = GetExtendedProperty(Column, ExtendedPropertyEnum.Olymars_Description)
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LI>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainBody"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""../Column/" & Table.Name & ".htm#" & Column.Name & """>" & Column.Name & "</a>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;(" & Column.SqlFullType & "):")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Description)
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</LI>")
            Next
            Response.WriteLine(vbTab & vbTab & vbTab & "</UL>")

            '** HTML Page Footer
            HTMLFooter()
        Catch ex As Exception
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

            If (Source.DesignMode) Then
                'The code is currently executed in design mode (i.e. NOT by a scheduled task)
                'We simply display the exception to the developper in an error dialog -- No propagation.
                System.Windows.Forms.MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                'The code is currently executed as part of a scheduled task.
                'We propagate the exception. It will be caught by TaskExecutor.
                'This, in turn, will consider the task as a failure, try to apply the disaster recovery strategy and
                'log the error in the execution history.
                Throw ex
            End If
        End Try
    End Sub

    '''This represent Tables depending on the current table. The ouput file name should be like "Documentation\Tables\DependingTables\[TableName].htm"
    '''must return full path to the file path that'll be generated for a given Table.
    Public Function DependingTables_GetName(ByVal Table As Table) As String
        Return "Documentation\Documentation\Tables\DependingTables\" & Table.Name & ".htm"
    End Function
    '''This represent Tables depending on the current table. The ouput file name should be like "Documentation\Tables\DependingTables\[TableName].htm"
    Public Sub DependingTables(ByVal Table As Table)
        Try
            If Table.MustBeIgnored Then Return
            ' A table that nothing depends on gets no page at all.
            If Table.TablesDependingOnThisTable.Count = 0 Then Return
            ' Only the depending tables that are not ignored are counted for the wording.
            Dim countDepending As Integer = 0
            For Each DependingTable As Table In Table.TablesDependingOnThisTable
                If Not DependingTable.MustBeIgnored Then countDepending = countDepending + 1
            Next

            '** HTML Page Header
            HTMLHeader(Table.Name, "Depending Tables", "../../")
            '****** TABLE DESCRIPTION PART
            Response.WriteLine(vbTab & vbTab & vbTab & "<div class=""MainBody"">")
            ' The table name is written inside square brackets as part of the sentence, for
            ' example "depending on [Orders]:".
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "The following table" & IIf(countDepending > 1, "s are", " is") & " depending on [" & Table.Name & "]:")
            Response.WriteLine(vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & vbTab & "<br>")

            '**** TABLE DEPENDANCY
            Response.WriteLine(vbTab & vbTab & vbTab & "<UL>")
            ' A depending table is linked by its name, so the target page must have been generated
            ' under the same name.
            For Each DependingTable As Table In Table.TablesDependingOnThisTable
                ' Ignored tables get no list item and are not counted in the singular or plural
                ' wording, but they still count toward the earlier check.
                If DependingTable.MustBeIgnored Then Continue For
                ' For depending tables, the description is read from the depending table itself,
                ' not from any column.
                Dim Description As String = GetExtendedProperty(DependingTable, ExtendedPropertyEnum.Olymars_Description)
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<LI>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""MainBody"">")
                ' "../" goes up from the DependingTables folder to Tables\[TableName].htm, the
                ' table's own page. This differs from the "../Column/" links used on the other
                ' pages.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""../" & DependingTable.Name & ".htm"">" & DependingTable.Name & "</a>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Description)
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</blockquote>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</LI>")
            Next
            Response.WriteLine(vbTab & vbTab & vbTab & "</UL>")

            '** HTML Page Footer
            HTMLFooter()
        Catch ex As Exception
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

            If (Source.DesignMode) Then
                'The code is currently executed in design mode (i.e. NOT by a scheduled task)
                'We simply display the exception to the developper in an error dialog -- No propagation.
                System.Windows.Forms.MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                'The code is currently executed as part of a scheduled task.
                'We propagate the exception. It will be caught by TaskExecutor.
                'This, in turn, will consider the task as a failure, try to apply the disaster recovery strategy and
                'log the error in the execution history.
                Throw ex
            End If
        End Try
    End Sub

    '''This represent the Triggers of this table. File is like "Documentation\Tables\Triggers\[TableName].htm"
    '''Must return full path to the file path that'll be generated for a given Table.
    Public Function Triggers_GetName(ByVal table As Table) As String
        Return "Documentation\Documentation\Tables\Triggers\" & table.Name & ".htm"
    End Function
    '''This represent the Triggers of this table. File is like "Documentation\Tables\Triggers\[TableName].htm"
    Public Sub Triggers(ByVal table As Table)
        Try
            If table.MustBeIgnored Then Return
            ' A table without triggers gets no page at all, so the Overview and T-SQL sections
            ' always follow a real trigger list.
            If Not table.HasTrigger Then Return

            '******* DISPLAY HEADER
            Dim countAfter As Integer = 0
            Dim countInsteadOf As Integer = 0
            For Each trigger As Trigger In table.Triggers
                If trigger.IsAfter Then countAfter = countAfter + 1
                If trigger.IsInsteadOf Then countInsteadOf = countInsteadOf + 1
            Next


            ' "../../" is handed to the shared header and must match how deep the generated file
            ' is placed.
            HTMLHeader(table.Name, "Triggers", "../../")

            Response.WriteLine(vbTab & vbTab & "<div class=""MainTitle"">")
            Response.WriteLine(vbTab & vbTab & vbTab & "Overview")
            Response.WriteLine(vbTab & vbTab & "</div>")

            Response.WriteLine(vbTab & vbTab & "<blockquote>")
            '****** AFTER TRIGGER PART
            If countAfter > 0 Then
                Response.WriteLine(vbTab & vbTab & vbTab & "<div class=""MainBody"">")
                ' Plural here means more than one AFTER trigger. The INSTEAD OF section below
                ' follows the same rule with its own count.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "This table has the following <b>AFTER</b> trigger" & IIf(countAfter > 1, "s", "") & ":")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br><br>")
                Response.WriteLine(vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & "<table border=""1"" cellpadding=""7"" cellspacing=""0"" class=""MainBody"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Trigger name</b>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Insert</b>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Update</b>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Delete</b>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                ' The table is walked again, not a filtered copy, so rows keep the order of
                ' table.Triggers.
                For Each trigger As Trigger In table.Triggers
                    If trigger.IsAfter Then
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & trigger.Name)
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        ' A red cell means the trigger fires on that statement type, and an empty
                        ' cell means it does not. Each cell holds "&nbsp;" so the border and
                        ' colour still show.
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td " & IIf(trigger.IsInsert, "style=""background-color: red;""", "") & ">")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td " & IIf(trigger.IsUpdate, "style=""background-color: red;""", "") & ">")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td " & IIf(trigger.IsDelete, "style=""background-color: red;""", "") & ">")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                    End If
                Next
                Response.WriteLine(vbTab & vbTab & vbTab & "</table>")
            End If
            ' This break is written whether or not either section is, so it also separates the two
            ' trigger tables.
            Response.WriteLine(vbTab & vbTab & vbTab & "<br>")
            '**** INSTEAD OF TRIGGER PART
            If countInsteadOf > 0 Then
                Response.WriteLine(vbTab & vbTab & vbTab & "<div class=""MainBody"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "This table has the following <b>INSTEAD OF</b> trigger" & IIf(countInsteadOf > 1, "s", "") & ":")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br><br>")
                Response.WriteLine(vbTab & vbTab & vbTab & "</div>")
                Response.WriteLine(vbTab & vbTab & vbTab & "<table border=""1"" cellpadding=""7"" cellspacing=""0"" class=""MainBody"">")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Trigger name</b>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Insert</b>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Update</b>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Delete</b>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                For Each trigger As Trigger In table.Triggers
                    If trigger.IsInsteadOf Then
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & trigger.Name)
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td " & IIf(trigger.IsInsert, "style=""background-color: red;""", "") & ">")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td " & IIf(trigger.IsUpdate, "style=""background-color: red;""", "") & ">")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td " & IIf(trigger.IsDelete, "style=""background-color: red;""", "") & ">")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                    End If
                Next
                Response.WriteLine(vbTab & vbTab & vbTab & "</table>")
            End If
            ' This closes the blockquote opened before the AFTER section, and it is written even
            ' when neither trigger section was.
            Response.WriteLine(vbTab & vbTab & "</blockquote>")

            Response.WriteLine(vbTab & vbTab & "<hr>")

            Response.WriteLine(vbTab & vbTab & "<div class=""MainTitle"">")
            Response.WriteLine(vbTab & vbTab & vbTab & "T-SQL code")
            Response.WriteLine(vbTab & vbTab & "</div>")

            ' This second blockquote holds the single code table, with one row per trigger.
            Response.WriteLine(vbTab & vbTab & "<blockquote>")
            '****** CREATION CODE PART
            Response.WriteLine(vbTab & vbTab & vbTab & "<table border=""1"" cellpadding=""7"" cellspacing=""0"" class=""MainBody"">")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Trigger name</b>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>T-SQL code</b>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
            ' Every trigger is listed here, including one that is neither AFTER nor INSTEAD OF and
            ' so appears in no overview table above.
            For Each trigger As Trigger In table.Triggers
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & trigger.Name)
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                ' The grey background sets the SQL apart from the name column. Any markup in the
                ' script comes from FormatSqlCode, not from this method.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""background-color: gainsboro;"">")
                ' The creation script goes through FormatSqlCode before being placed in the cell.
                ' The second argument is passed as it stands.
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & FormatSqlCode(trigger.CreationSqlScript, 4))
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
            Next
            Response.WriteLine(vbTab & vbTab & vbTab & "</table>")

            Response.WriteLine(vbTab & vbTab & "</blockquote>")

            '** HTML Page Footer
            HTMLFooter()
        Catch ex As Exception
            ' The status code and message are set before anything is written, so the template is
            ' marked as failed even if writing the dump below throws in turn. Only this generator
            ' sets them. The other pages only write the dump and then either show it or rethrow.
            Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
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

            If (Source.DesignMode) Then
                'The code is currently executed in design mode (i.e. NOT by a scheduled task)
                'We simply display the exception to the developper in an error dialog -- No propagation.
                System.Windows.Forms.MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                'The code is currently executed as part of a scheduled task.
                'We propagate the exception. It will be caught by TaskExecutor.
                'This, in turn, will consider the task as a failure, try to apply the disaster recovery strategy and
                'log the error in the execution history.
                Throw
            End If
        End Try
    End Sub

    '''This represent one particular Column of a Table. The ouput file name should be like "Documentation\Tables\Column\[TableName].htm"
    '''This represent the description of a column included the indepth description of one column and any important information
    '''Must return full path to the file path that'll be generated for a given Table.
    Public Function Column_GetName(ByVal Table As Table) As String
        ' The per-column pages live in Tables\Column\[TableName].htm. The "../Column/" links on
        ' the column, primary key and foreign key pages go up one folder from their own page to
        ' reach this file. Moving either file means changing those links too.
        Return "Documentation\Documentation\Tables\Column\" & Table.Name & ".htm"
    End Function

End Class
