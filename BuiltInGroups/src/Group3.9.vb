' Produces output for generator templates: C# web repeater and data list classes for each table,
' and a VBScript that fills the IDE toolbox with the database's generated Windows controls. Each
' template pairs a *_GetName function, which returns the relative output path, with a Sub that
' writes content to Me.Response. That Sub reports its outcome through the status code and message
' of Me.Source.CurrentTemplate. The two web templates check the table's ignore flag and the
' presence of its select stored procedure, then copy images and delegate the class to
' CreateDataGridLike. The toolbox Sub emits the script in execution order, building one tab per
' control kind from qualifying stored procedures or tables. All three Subs share one exception
' handler that records the error, echoes it into the output, and then either shows it in design
' mode or rethrows it.
Option Explicit On

Imports System
Imports System.IO
Imports System.Windows.Forms
Imports Olymars.SqlDbScan
Imports Olymars.Executor
Imports BuiltInGroupsExtension

Partial Public Class Group3

#Region " Windows UI & Web UI related templates "

#Region " Web Forms Repeaters "

    ''' <summary>
    ''' Builds the relative output path from a fixed "Web\Repeaters\CS\" folder, the standard object
    ''' name that CommonClass derives for this table and the WebRepeater kind, and a ".cs"
    ''' extension. If that name came back as "X", the path is "Web\Repeaters\CS\X.cs".
    ''' </summary>
    Public Function CSWebFormRepeater_GetName(ByVal Table As Table) As String

        Return "Web\Repeaters\CS\" & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, Table, CommonClass.WindowsWebObject.WebRepeater, False) & ".cs"

    End Function

    ''' <summary>
    ''' Generates the repeater for one table. The success message is written first so that it stands
    ''' unless the ignore, missing-procedure or exception path replaces it. Only those three paths
    ''' set ExecutionStatusCode.
    ''' </summary>
    Public Sub CSWebFormRepeater(ByVal Table As Table)

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)

            ' An ignored table is reported as Ignored rather than Error and produces no output.
            ' Exit Sub inside the Try leaves without running the Catch block.
            If Table.MustBeIgnored Then

                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub

            End If

            Dim _Proc As StoredProcedure
            Dim _FindName As String

            ' The select procedure name is derived from the table by CommonClass and looked up in
            ' the application's StoredProcedures collection. The procedure object is not used
            ' further here; the lookup only gates generation. A Nothing result marks the template
            ' as Error and stops before any image copying or output.
            _FindName = CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False)
            _Proc = Me.Application.StoredProcedures(_FindName)
            If _Proc Is Nothing Then
                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' stored procedure does not exist and is unfortunately mandatory for this template. As a consequence, no code has been generated.", _FindName)
                Exit Sub
            End If

            ' Images for the repeater kind are copied before the class is produced, and both calls
            ' are keyed by the same WindowsWebObject value. The data list template differs from
            ' this one only in that value and in its output folder.
            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WebRepeater)
            Me.CreateDataGridLike(Table, CommonClass.WindowsWebObject.WebRepeater)

        Catch ex As Exception

            ' On failure the status becomes Error with the exception message. The short message
            ' and the full exception text are also written into Response, so they appear in the
            ' generated output after whatever was already written.
            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message
            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            ' In design mode the exception is shown in a message box and swallowed, so the caller
            ' carries on. Otherwise Throw rethrows it with its original stack trace, after the
            ' status and output have already been recorded.
            If Me.Source.DesignMode Then

                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Stop)

            Else

                Throw

            End If

        End Try

    End Sub

#End Region

#Region " Web Forms DataLists "

    ''' <summary>
    ''' Same path scheme as the repeater, under "Web\DataLists\CS\" and using the WebDataList kind
    ''' to derive the name.
    ''' </summary>
    Public Function CSWebFormDataList_GetName(ByVal Table As Table) As String

        Return "Web\DataLists\CS\" & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, Table, CommonClass.WindowsWebObject.WebDataList, False) & ".cs"

    End Function

    ''' <summary>
    ''' Mirrors CSWebFormRepeater step for step: ignore check, mandatory select procedure, image
    ''' copy, then CreateDataGridLike, all with WebDataList. A change to the checks of one template
    ''' usually has to be made in the other as well.
    ''' </summary>
    Public Sub CSWebFormDataList(ByVal Table As Table)

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)

            If Table.MustBeIgnored Then

                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub

            End If

            Dim _Proc As StoredProcedure
            Dim _FindName As String

            _FindName = CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False)
            _Proc = Me.Application.StoredProcedures(_FindName)
            If _Proc Is Nothing Then
                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' stored procedure does not exist and is unfortunately mandatory for this template. As a consequence, no code has been generated.", _FindName)
                Exit Sub
            End If

            ' If the exception path is taken from inside CreateDataGridLike, CopyImages has
            ' already run for this table by then.
            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WebDataList)
            Me.CreateDataGridLike(Table, CommonClass.WindowsWebObject.WebDataList)

        Catch ex As Exception

            ' Same handling as the repeater: status set to Error, exception text echoed into
            ' Response, then a message box in design mode or a rethrow otherwise.
            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message
            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            If Me.Source.DesignMode Then

                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Stop)

            Else

                Throw

            End If

        End Try

    End Sub

#End Region

#Region " Customize ToolBox (Windows) "

    ''' <summary>
    ''' Returns a fixed relative path that does not depend on any table, so one script is produced
    ''' per run. The DllPath expression written into the script assumes the script sits in this
    ''' folder.
    ''' </summary>
    Public Function CustomizeVSToolBoxWindows_GetName() As String

        Return "Visual Studio .NET\Customize ToolBox (Windows).vbs"

    End Function

    ''' <summary>
    ''' Writes a VBScript that asks which automation ProgID to use, attaches to or starts the IDE,
    ''' and rebuilds one toolbox tab per control kind from the generated DLL. Output goes straight
    ''' to Response in script order. The top-level code, DoTheWork and CreateTab must therefore be
    ''' emitted in this sequence.
    ''' </summary>
    Public Sub CustomizeVSToolBoxWindows()

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = "The vbs file was successfully generated."

            ' The emitted script begins with Option Explicit. Every variable it uses, including
            ' the message box constants, must therefore have a Dim line written here.
            Me.Response.WriteLine("Option Explicit")
            Me.Response.WriteLine()
            Me.Response.WriteLine("Dim Response")
            Me.Response.WriteLine("Dim vbYesNoCancel")
            Me.Response.WriteLine("Dim vbQuestion")
            Me.Response.WriteLine("Dim vbCancel")
            Me.Response.WriteLine("Dim vbCrLf")
            Me.Response.WriteLine()
            ' The script assigns these values itself and compares the MsgBox result against
            ' vbCancel here, and against vbYes and vbNo inside DoTheWork. The numbers must match
            ' what MsgBox returns for those buttons.
            Me.Response.WriteLine("vbYesNoCancel = 3")
            Me.Response.WriteLine("vbQuestion = 32")
            Me.Response.WriteLine("vbCancel = 2")
            Me.Response.WriteLine("vbCrLf = Chr(13) + Chr(10)")
            Me.Response.WriteLine()
            Me.Response.WriteLine("Response = MsgBox(""Do you want to target the latest version of the .NET Framework and Visual Studio .NET?"" & vbCrLf & vbCrLf & ""Yes = .NET Framework 1.1 & VS .NET 2003"" & vbCrLf & ""No = .NET Framework 1.0 & VS .NET 2002"" & vbCrLf & ""Cancel = No change will be made"", vbYesNoCancel + vbQuestion, ""Which .NET version you want to use ?"")")
            Me.Response.WriteLine()
            ' Cancel quits before DoTheWork runs, so no toolbox change is made. Any other answer
            ' is passed on as Response.
            Me.Response.WriteLine("If Response = vbCancel Then WScript.Quit")
            Me.Response.WriteLine()
            Me.Response.WriteLine("DoTheWork Response")
            Me.Response.WriteLine("WScript.Echo ""Visual Studio.NET toolbox was successfully customized!""")
            Me.Response.WriteLine()
            Me.Response.WriteLine("Sub DoTheWork (ByVal Response)")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "Dim myDTE")
            Me.Response.WriteLine(vbTab & "Dim objToolbox")
            Me.Response.WriteLine(vbTab & "Dim colTbxTabs")
            Me.Response.WriteLine(vbTab & "Dim objTab")
            Me.Response.WriteLine(vbTab & "Dim vsWindowKindToolbox")
            Me.Response.WriteLine(vbTab & "Dim vsToolBoxItemFormatDotNETComponent")
            Me.Response.WriteLine(vbTab & "Dim TabName")
            Me.Response.WriteLine(vbTab & "Dim DllPath")
            Me.Response.WriteLine(vbTab & "Dim windows")
            Me.Response.WriteLine(vbTab & "Dim visibleState")
            Me.Response.WriteLine(vbTab & "Dim autoHidesState")
            Me.Response.WriteLine(vbTab & "Dim vbYes")
            Me.Response.WriteLine(vbTab & "Dim vbNo")
            Me.Response.WriteLine(vbTab & "Dim ProgID")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "vbYes = 6")
            Me.Response.WriteLine(vbTab & "vbNo = 7")
            Me.Response.WriteLine()
            ' Yes and No each select a different ProgID. These two branches cover every answer
            ' that can reach this point, because Cancel has already quit.
            Me.Response.WriteLine(vbTab & "If Response = vbYes Then")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & vbTab & "ProgID = ""VisualStudio.DTE.7.1""")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "ElseIf Response = vbNo Then")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & vbTab & "ProgID = ""VisualStudio.DTE.7""")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "End If")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "Wscript.Echo ""Visual Studio.NET toolbox is going to be customized. Do not interact with Visual Studio.NET during this process. This operation can take a few minutes. Please be patient...""")
            Me.Response.WriteLine()
            ' DllPath is built from the script's own location. With ScriptFullName "D:\Out\Visual
            ' Studio .NET\Customize ToolBox (Windows).vbs" and ScriptName "Customize ToolBox
            ' (Windows).vbs", Left keeps "D:\Out\Visual Studio .NET\". The result is then
            ' "D:\Out\Visual Studio .NET\..\Bin\<name>.dll", where <name> is the database's proper
            ' name from CommonClass.
            Me.Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & CommonClass.GetProperName(Me.Application.Database, False) & ".dll""")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "vsWindowKindToolbox = ""{B1E99781-AB81-11D0-B683-00AA00A3EE26}"" ")
            Me.Response.WriteLine(vbTab & "vsToolBoxItemFormatDotNETComponent = 8")
            Me.Response.WriteLine(vbTab)
            ' Errors are suppressed only around attaching. GetObject takes a running instance, and
            ' CreateObject starts one if that left myDTE as Nothing. If both fail, the script
            ' reports it and quits.
            Me.Response.WriteLine(vbTab & "On Error Resume Next")
            Me.Response.WriteLine(vbTab & "Set myDTE = GetObject(,ProgID)")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "If myDTE Is Nothing Then")
            Me.Response.WriteLine(vbTab & vbTab & "Set myDTE = WScript.CreateObject(ProgID)")
            Me.Response.WriteLine(vbTab & "End If")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "If myDTE Is Nothing Then")
            Me.Response.WriteLine(vbTab & vbTab & "WScript.Echo ""Visual Studio .NET is not installed on this computer.""")
            Me.Response.WriteLine(vbTab & vbTab & "WScript.Quit" & vbTab)
            Me.Response.WriteLine(vbTab & "End If")
            Me.Response.WriteLine()
            ' Clearing the error and restoring normal error handling makes any later failure in
            ' the toolbox work stop the script instead of being skipped silently.
            Me.Response.WriteLine(vbTab & "Err.Clear")
            Me.Response.WriteLine(vbTab & "On Error Goto 0")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "Set windows = myDTE.Windows.Item(vsWindowKindToolbox)")
            ' The toolbox window's visibility and auto-hide state are saved here, then forced to
            ' visible and pinned while tabs are rebuilt. They are restored at the end of
            ' DoTheWork.
            Me.Response.WriteLine(vbTab & "visibleState = windows.Visible")
            Me.Response.WriteLine(vbTab & "autoHidesState = windows.AutoHides")
            Me.Response.WriteLine(vbTab & "windows.Visible = True")
            Me.Response.WriteLine(vbTab & "windows.AutoHides = False")
            Me.Response.WriteLine(vbTab & "")
            Me.Response.WriteLine(vbTab & "Set objToolbox = windows.Object")
            Me.Response.WriteLine(vbTab & "Set colTbxTabs = objToolbox.ToolBoxTabs")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "'***************************************************************************")
            ' Each section sets TabName to the database name plus a control-kind label and calls
            ' CreateTab. The loop that follows appends one Add line per qualifying object to that
            ' tab.
            Me.Response.WriteLine(vbTab & "TabName = """ & Me.Application.Database & " Custom WinDataGrids" & """")
            Me.Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            Dim _Proc As StoredProcedure
            Dim _Type As CommonClass.SqlObjectType

            ' Custom controls come from stored procedures. A procedure qualifies only if it is not
            ' ignored, passes IsStoredProcedureOK, returns a resultset, and leaves _Type other
            ' than SpNone after the FindRelatedTable call. All four custom tabs use this same
            ' filter, so they list the same procedures.
            For Each _Proc In Me.Application.StoredProcedures

                If Not _Proc.MustBeIgnored And CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, _Proc) And CommonClass.StoredProcedureReturnsResultset(_Proc) Then

                    CommonClass.FindRelatedTable(Me.Application, _Proc, _Type)

                    If _Type <> CommonClass.SqlObjectType.SpNone Then

                        ' Each emitted line has the form objTab.ToolBoxItems.Add "A", "B," +
                        ' DllPath, vsToolBoxItemFormatDotNETComponent. A is the custom object name
                        ' obtained with the last argument False, and B is the one obtained with
                        ' True. If those were "P" and "Q", the second argument at run time becomes
                        ' "Q," followed by the DLL path.
                        Me.Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & CommonClass.GetWindowsWebCustomObjectName(Me.Application, Me.Source, _Proc, CommonClass.WindowsWebObject.WinDataGrid, False) & """, """ & CommonClass.GetWindowsWebCustomObjectName(Me.Application, Me.Source, _Proc, CommonClass.WindowsWebObject.WinDataGrid, True) & ","" + DllPath, vsToolBoxItemFormatDotNETComponent")

                    End If

                End If

            Next

            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "'***************************************************************************")
            ' The remaining custom sections repeat the data grid loop unchanged except for the
            ' WindowsWebObject kind: WinCheckedListBox, WinListBox and WinComboBox, each under its
            ' own tab.
            Me.Response.WriteLine(vbTab & "TabName = """ & Me.Application.Database & " Custom WinCheckedListBoxes" & """")
            Me.Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each _Proc In Me.Application.StoredProcedures

                If Not _Proc.MustBeIgnored And CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, _Proc) And CommonClass.StoredProcedureReturnsResultset(_Proc) Then

                    CommonClass.FindRelatedTable(Me.Application, _Proc, _Type)

                    If _Type <> CommonClass.SqlObjectType.SpNone Then

                        Me.Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & CommonClass.GetWindowsWebCustomObjectName(Me.Application, Me.Source, _Proc, CommonClass.WindowsWebObject.WinCheckedListBox, False) & """, """ & CommonClass.GetWindowsWebCustomObjectName(Me.Application, Me.Source, _Proc, CommonClass.WindowsWebObject.WinCheckedListBox, True) & ","" + DllPath, vsToolBoxItemFormatDotNETComponent")

                    End If

                End If

            Next

            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "'***************************************************************************")
            Me.Response.WriteLine(vbTab & "TabName = """ & Me.Application.Database & " Custom WinListBoxes" & """")
            Me.Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each _Proc In Me.Application.StoredProcedures

                If Not _Proc.MustBeIgnored And CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, _Proc) And CommonClass.StoredProcedureReturnsResultset(_Proc) Then

                    CommonClass.FindRelatedTable(Me.Application, _Proc, _Type)

                    If _Type <> CommonClass.SqlObjectType.SpNone Then

                        Me.Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & CommonClass.GetWindowsWebCustomObjectName(Me.Application, Me.Source, _Proc, CommonClass.WindowsWebObject.WinListBox, False) & """, """ & CommonClass.GetWindowsWebCustomObjectName(Me.Application, Me.Source, _Proc, CommonClass.WindowsWebObject.WinListBox, True) & ","" + DllPath, vsToolBoxItemFormatDotNETComponent")

                    End If

                End If

            Next

            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "'***************************************************************************")
            Me.Response.WriteLine(vbTab & "TabName = """ & Me.Application.Database & " Custom WinComboBoxes" & """")
            Me.Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each _Proc In Me.Application.StoredProcedures

                If Not _Proc.MustBeIgnored And CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, _Proc) And CommonClass.StoredProcedureReturnsResultset(_Proc) Then

                    CommonClass.FindRelatedTable(Me.Application, _Proc, _Type)

                    If _Type <> CommonClass.SqlObjectType.SpNone Then

                        Me.Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & CommonClass.GetWindowsWebCustomObjectName(Me.Application, Me.Source, _Proc, CommonClass.WindowsWebObject.WinComboBox, False) & """, """ & CommonClass.GetWindowsWebCustomObjectName(Me.Application, Me.Source, _Proc, CommonClass.WindowsWebObject.WinComboBox, True) & ","" + DllPath, vsToolBoxItemFormatDotNETComponent")

                    End If

                End If

            Next

            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "'***************************************************************************")
            Me.Response.WriteLine(vbTab & "TabName = """ & Me.Application.Database & " Standard WinDataGrids" & """")
            Me.Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            ' Standard controls come from tables rather than procedures, and they are named with
            ' GetWindowsWebStandardObjectName instead of the custom name function.
            Dim _Table As Table

            For Each _Table In Me.Application.Tables

                ' Standard data grids need only HasPrimaryKey, whereas the three following
                ' sections require PrimaryKeys.Count = 1. A table with a two-column key can
                ' therefore get a standard data grid entry but no checked list box, list box or
                ' combo box entry.
                If Not _Table.MustBeIgnored And _Table.HasPrimaryKey Then

                    Me.Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, _Table, CommonClass.WindowsWebObject.WinDataGrid, False) & """, """ & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, _Table, CommonClass.WindowsWebObject.WinDataGrid, True) & ","" + DllPath, vsToolBoxItemFormatDotNETComponent")

                End If

            Next

            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "'***************************************************************************")
            Me.Response.WriteLine(vbTab & "TabName = """ & Me.Application.Database & " Standard WinCheckedListBoxes" & """")
            Me.Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each _Table In Me.Application.Tables

                ' Exactly one key column is required here and in the two sections after it. Tables
                ' with no key or a composite key are skipped.
                If Not _Table.MustBeIgnored And _Table.PrimaryKeys.Count = 1 Then

                    Me.Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, _Table, CommonClass.WindowsWebObject.WinCheckedListBox, False) & """, """ & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, _Table, CommonClass.WindowsWebObject.WinCheckedListBox, True) & ","" + DllPath, vsToolBoxItemFormatDotNETComponent")

                End If

            Next

            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "'***************************************************************************")
            Me.Response.WriteLine(vbTab & "TabName = """ & Me.Application.Database & " Standard WinListBoxes" & """")
            Me.Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each _Table In Me.Application.Tables

                If Not _Table.MustBeIgnored And _Table.PrimaryKeys.Count = 1 Then

                    Me.Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, _Table, CommonClass.WindowsWebObject.WinListBox, False) & """, """ & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, _Table, CommonClass.WindowsWebObject.WinListBox, True) & ","" + DllPath, vsToolBoxItemFormatDotNETComponent")

                End If

            Next

            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "'***************************************************************************")
            Me.Response.WriteLine(vbTab & "TabName = """ & Me.Application.Database & " Standard WinComboBoxes" & """")
            Me.Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each _Table In Me.Application.Tables

                If Not _Table.MustBeIgnored And _Table.PrimaryKeys.Count = 1 Then

                    Me.Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, _Table, CommonClass.WindowsWebObject.WinComboBox, False) & """, """ & CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, _Table, CommonClass.WindowsWebObject.WinComboBox, True) & ","" + DllPath, vsToolBoxItemFormatDotNETComponent")

                End If

            Next

            Me.Response.WriteLine()
            ' Restores the toolbox state saved before the tabs were rebuilt. With normal error
            ' handling active, these lines run only if every Add above succeeded.
            Me.Response.WriteLine(vbTab & "windows.Visible = visibleState")
            Me.Response.WriteLine(vbTab & "windows.AutoHides = autoHidesState")
            Me.Response.WriteLine()
            Me.Response.WriteLine("End Sub")
            Me.Response.WriteLine()
            ' CreateTab deletes any existing tab of the same name with errors suppressed, so an
            ' absent tab is not fatal. It then adds a new tab, activates it and returns it, and
            ' later Add calls go into that returned tab.
            Me.Response.WriteLine("Function CreateTab (colTbxTabs, ByVal TabName)")
            Me.Response.WriteLine()
            Me.Response.WriteLine(vbTab & "Dim objTab")
            Me.Response.WriteLine(vbTab)
            Me.Response.WriteLine(vbTab & "On Error Resume Next")
            Me.Response.WriteLine(vbTab & "colTbxTabs.Item(TabName).Delete()")
            Me.Response.WriteLine(vbTab & "Err.Clear")
            Me.Response.WriteLine(vbTab & "On Error Goto 0")
            Me.Response.WriteLine(vbTab)
            Me.Response.WriteLine(vbTab & "Set objTab = colTbxTabs.Add(TabName)")
            Me.Response.WriteLine(vbTab & "objTab.Activate()")
            Me.Response.WriteLine(vbTab)
            Me.Response.WriteLine(vbTab & "Set CreateTab = objTab")
            Me.Response.WriteLine(vbTab)
            Me.Response.WriteLine("End Function")

        Catch ex As Exception

            ' Same handling as the web templates. Any script lines already written stay in
            ' Response, ahead of the exception text.
            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message
            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            If Me.Source.DesignMode Then

                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Stop)

            Else

                Throw

            End If

        End Try

    End Sub

#End Region

#Region " Uncustomize ToolBox (Windows) "

    ''' <summary>
    ''' Returns the fixed relative path for the uncustomize script, in the same "Visual Studio .NET"
    ''' folder as the customize script.
    ''' </summary>
    Public Function UncustomizeVSToolBoxWindows_GetName() As String

        Return "Visual Studio .NET\Uncustomize ToolBox (Windows).vbs"

    End Function

#End Region

#End Region

End Class
