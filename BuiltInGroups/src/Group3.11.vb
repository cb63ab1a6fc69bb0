' Writes a VBScript to Response that attaches to a running Visual Studio .NET instance, or starts
' one, and rebuilds its Toolbox with one tab per control kind, each filled with components from
' this database's compiled assembly. The script asks the user which DTE ProgID to use, computes
' the assembly path relative to its own folder, and calls its CreateTab helper before adding each
' group of items. Custom tabs list controls for stored procedures that pass the filters and
' resolve to a related table. Standard tabs list controls for tables with a single-column primary
' key. Any exception while generating is written into the output and the template status.
Option Explicit On

Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group3

    ''' <summary>
    ''' Generates the whole script in one pass, so the emitted lines must stay in VBScript order:
    ''' the top-level prompt and call first, then DoTheWork, then CreateTab. Only the top level and
    ''' the two procedure headers are unindented; bodies are prefixed with vbTab.
    ''' </summary>
    Public Sub CustomizeVSToolBoxWeb()

        Try

            ' Set to the success text up front; the Catch block overwrites it with the exception
            ' message, so it stays only when every line was written without error.
            Source.CurrentTemplate.ExecutionStatusMessage = "The vbs file was successfully generated."

            Response.WriteLine("Option Explicit")
            Response.WriteLine("")
            Response.WriteLine("Dim Response")
            ' The script declares its own vbYesNoCancel, vbQuestion, vbCancel and vbCrLf variables
            ' and assigns them below, and the MsgBox call and the Cancel test read those
            ' variables.
            Response.WriteLine("Dim vbYesNoCancel")
            Response.WriteLine("Dim vbQuestion")
            Response.WriteLine("Dim vbCancel")
            Response.WriteLine("Dim vbCrLf")
            Response.WriteLine("")
            Response.WriteLine("vbYesNoCancel = 3")
            Response.WriteLine("vbQuestion = 32")
            Response.WriteLine("vbCancel = 2")
            Response.WriteLine("vbCrLf = Chr(13) + Chr(10)")
            Response.WriteLine("")
            ' The MsgBox result is kept in the script's top-level Response variable and passed to
            ' DoTheWork, which compares it against its own vbYes and vbNo values to pick the DTE
            ' ProgID.
            Response.WriteLine("Response = MsgBox(""Do you want to target the latest version of the .NET Framework and Visual Studio .NET?"" & vbCrLf & vbCrLf & ""Yes = .NET Framework 1.1 & VS .NET 2003"" & vbCrLf & ""No = .NET Framework 1.0 & VS .NET 2002"" & vbCrLf & ""Cancel = No change will be made"", vbYesNoCancel + vbQuestion, ""Which .NET version you want to use ?"")")
            Response.WriteLine("")
            ' Cancel ends the script before DoTheWork runs, so ProgID is chosen only for the Yes
            ' or No branches below.
            Response.WriteLine("If Response = vbCancel Then WScript.Quit")
            Response.WriteLine("")
            ' DoTheWork is called at top level before its Sub body appears, which VBScript allows
            ' because procedures are defined before top-level code runs.
            Response.WriteLine("DoTheWork Response")
            Response.WriteLine("WScript.Echo ""Visual Studio.NET toolbox was successfully customized!""")
            Response.WriteLine("")
            Response.WriteLine("Sub DoTheWork (ByVal Response)")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "Dim myDTE")
            Response.WriteLine(vbTab & "Dim objToolbox")
            Response.WriteLine(vbTab & "Dim colTbxTabs")
            Response.WriteLine(vbTab & "Dim objTab")
            Response.WriteLine(vbTab & "Dim vsWindowKindToolbox")
            Response.WriteLine(vbTab & "Dim vsToolBoxItemFormatDotNETComponent")
            Response.WriteLine(vbTab & "Dim TabName")
            Response.WriteLine(vbTab & "Dim DllPath")
            Response.WriteLine(vbTab & "Dim windows")
            Response.WriteLine(vbTab & "Dim visibleState")
            Response.WriteLine(vbTab & "Dim autoHidesState")
            Response.WriteLine(vbTab & "Dim vbYes")
            Response.WriteLine(vbTab & "Dim vbNo")
            Response.WriteLine(vbTab & "Dim ProgID")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "vbYes = 6")
            Response.WriteLine(vbTab & "vbNo = 7")
            Response.WriteLine("")
            ' Yes selects the 7.1 ProgID and No selects the 7 ProgID; these strings are passed to
            ' GetObject and CreateObject below.
            Response.WriteLine(vbTab & "If Response = vbYes Then")
            Response.WriteLine("")
            Response.WriteLine(vbTab & vbTab & "ProgID = ""VisualStudio.DTE.7.1""")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "ElseIf Response = vbNo Then")
            Response.WriteLine("")
            Response.WriteLine(vbTab & vbTab & "ProgID = ""VisualStudio.DTE.7""")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine(vbTab)
            Response.WriteLine(vbTab & "Wscript.Echo ""Visual Studio.NET toolbox is going to be customized. Do not interact with Visual Studio.NET during this process. This operation can take a few minutes. Please be patient...""")
            Response.WriteLine("")
            ' DllPath strips the script's file name from its full path, which leaves the folder
            ' with a trailing backslash, then appends ..\Bin\ and the assembly name from
            ' GetProperName. Example: a script at <folder>\Setup.vbs for a database whose proper
            ' name is Shop gives <folder>\..\Bin\Shop.dll, the sibling Bin folder.
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & GetProperName(Application.Database, False) & ".dll""")
            Response.WriteLine("")
            ' The string assigned to vsWindowKindToolbox is the key passed to myDTE.Windows.Item
            ' further down. The value 8 is passed as the format argument of every ToolBoxItems.Add
            ' call.
            Response.WriteLine(vbTab & "vsWindowKindToolbox = ""{B1E99781-AB81-11D0-B683-00AA00A3EE26}"" ")
            Response.WriteLine(vbTab & "vsToolBoxItemFormatDotNETComponent = 8")
            Response.WriteLine(vbTab)
            ' With errors suppressed, GetObject(,ProgID) tries to attach to a running instance and
            ' leaves myDTE as Nothing on failure, so the script then tries CreateObject to start a
            ' new one.
            Response.WriteLine(vbTab & "On Error Resume Next")
            Response.WriteLine(vbTab & "Set myDTE = GetObject(,ProgID)")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "If myDTE Is Nothing Then")
            Response.WriteLine(vbTab & vbTab & "Set myDTE = WScript.CreateObject(ProgID)")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' If both attempts failed, the script reports that Visual Studio .NET is not installed
            ' and quits before anything touches the Toolbox.
            Response.WriteLine(vbTab & "If myDTE Is Nothing Then")
            Response.WriteLine(vbTab & vbTab & "WScript.Echo ""Visual Studio .NET is not installed on this computer.""")
            Response.WriteLine(vbTab & vbTab & "WScript.Quit" & vbTab)
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' Err.Clear and On Error Goto 0 turn normal error handling back on, so failures while
            ' editing the Toolbox stop the script instead of being skipped silently.
            Response.WriteLine(vbTab & "Err.Clear")
            Response.WriteLine(vbTab & "On Error Goto 0")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "Set windows = myDTE.Windows.Item(vsWindowKindToolbox)")
            ' The Toolbox window's Visible and AutoHides values are saved here and written back
            ' after the last tab, so the user's window layout is restored once the window has been
            ' shown and pinned during the edits.
            Response.WriteLine(vbTab & "visibleState = windows.Visible")
            Response.WriteLine(vbTab & "autoHidesState = windows.AutoHides")
            Response.WriteLine(vbTab & "windows.Visible = True")
            Response.WriteLine(vbTab & "windows.AutoHides = False")
            Response.WriteLine(vbTab)
            ' objToolbox comes from the window's Object property, and its ToolBoxTabs collection
            ' is the one passed to every CreateTab call.
            Response.WriteLine(vbTab & "Set objToolbox = windows.Object")
            Response.WriteLine(vbTab & "Set colTbxTabs = objToolbox.ToolBoxTabs")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' Tab titles start with Application.Database, so the custom and standard tabs for this
            ' database are grouped apart from tabs for other databases. Re-running the script
            ' replaces these tabs instead of duplicating them, because CreateTab deletes any tab
            ' that already has the same name.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebRepeaters""")
            ' The tab is created even when the loop below emits no items, so an empty tab can
            ' appear.
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            ' Every loop walks the full StoredProcedures collection again, so each custom tab
            ' lists items in that collection's order.
            For Each StoredProcedure As StoredProcedure In Application.StoredProcedures

                ' The three conditions are joined with And rather than AndAlso, so
                ' IsStoredProcedureOK and StoredProcedureReturnsResultset are evaluated for every
                ' procedure, including ignored ones, before the combined result is tested.
                If Not StoredProcedure.MustBeIgnored And IsStoredProcedureOK(Application, Source, StoredProcedure) And StoredProcedureReturnsResultset(StoredProcedure) Then

                    Dim ResultedTable As SqlObjectType
                    ' ResultedTable is declared without a value and handed to FindRelatedTable;
                    ' the value it holds afterward decides whether this procedure gets an entry.
                    FindRelatedTable(Application, StoredProcedure, ResultedTable)

                    ' Procedures whose related type is SpNone are skipped, so a procedure that
                    ' returns a resultset but has no related type adds nothing to the tab.
                    If ResultedTable <> SqlObjectType.SpNone Then
                        ' Builds a line such as objTab.ToolBoxItems.Add "A", "B," + DllPath,
                        ' vsToolBoxItemFormatDotNETComponent, where A is the name from the False
                        ' call and B is the name from the True call. The concatenation happens
                        ' when the script runs, so the second argument becomes B, a comma, then
                        ' the full assembly path.
                        Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebRepeater, False) & _
                                           """, """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebRepeater, True) & _
                                           ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                    End If
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' Same filter and same line shape as the WebRepeaters section; only the tab title and
            ' the WindowsWebObject kind (WebDataList) differ.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebDataLists""")
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each StoredProcedure As StoredProcedure In Application.StoredProcedures

                If Not StoredProcedure.MustBeIgnored And IsStoredProcedureOK(Application, Source, StoredProcedure) And StoredProcedureReturnsResultset(StoredProcedure) Then

                    Dim ResultedTable As SqlObjectType
                    FindRelatedTable(Application, StoredProcedure, ResultedTable)

                    If ResultedTable <> SqlObjectType.SpNone Then
                        Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebDataList, False) & _
                                           """, """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebDataList, True) & _
                                           ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                    End If
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' Same filter and line shape as above, for the WebDataGrid kind.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebDataGrids""")
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each StoredProcedure As StoredProcedure In Application.StoredProcedures

                If Not StoredProcedure.MustBeIgnored And IsStoredProcedureOK(Application, Source, StoredProcedure) And StoredProcedureReturnsResultset(StoredProcedure) Then

                    Dim ResultedTable As SqlObjectType
                    FindRelatedTable(Application, StoredProcedure, ResultedTable)

                    If ResultedTable <> SqlObjectType.SpNone Then
                        Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebDataGrid, False) & _
                                           """, """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebDataGrid, True) & _
                                           ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                    End If
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' Same filter and line shape as above, for the WebCheckBoxList kind.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebCheckBoxLists""")
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each StoredProcedure As StoredProcedure In Application.StoredProcedures

                If Not StoredProcedure.MustBeIgnored And IsStoredProcedureOK(Application, Source, StoredProcedure) And StoredProcedureReturnsResultset(StoredProcedure) Then

                    Dim ResultedTable As SqlObjectType
                    FindRelatedTable(Application, StoredProcedure, ResultedTable)

                    If ResultedTable <> SqlObjectType.SpNone Then
                        Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebCheckBoxList, False) & _
                                           """, """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebCheckBoxList, True) & _
                                           ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                    End If
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' Same filter and line shape as above, for the WebListBox kind.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebListBoxes""")
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each StoredProcedure As StoredProcedure In Application.StoredProcedures

                If Not StoredProcedure.MustBeIgnored And IsStoredProcedureOK(Application, Source, StoredProcedure) And StoredProcedureReturnsResultset(StoredProcedure) Then

                    Dim ResultedTable As SqlObjectType
                    FindRelatedTable(Application, StoredProcedure, ResultedTable)

                    If ResultedTable <> SqlObjectType.SpNone Then
                        Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebListBox, False) & _
                                           """, """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebListBox, True) & _
                                           ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                    End If
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' The last custom section, for the WebDropDownList kind; after it the script switches
            ' from stored procedures to tables.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebDropDownLists""")
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each storedProcedure As StoredProcedure In Application.StoredProcedures

                If Not storedProcedure.MustBeIgnored And IsStoredProcedureOK(Application, Source, storedProcedure) And StoredProcedureReturnsResultset(storedProcedure) Then

                    Dim ResultedTable As SqlObjectType
                    FindRelatedTable(Application, storedProcedure, ResultedTable)

                    If ResultedTable <> SqlObjectType.SpNone Then
                        Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, storedProcedure, WindowsWebObject.WebDropDownList, False) & _
                                           """, """ & _
                                           GetWindowsWebCustomObjectName(Application, Source, storedProcedure, WindowsWebObject.WebDropDownList, True) & _
                                           ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                    End If
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' Standard tabs are driven by Application.Tables and GetWindowsWebStandardObjectName
            ' instead of stored procedures, with the same two-name Add line as the custom tabs.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebRepeaters""")
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each Table As Table In Application.Tables

                ' Only tables with exactly one primary key column qualify. A table with no key or
                ' a two-column key gets no standard controls in any of the six standard tabs.
                If Not Table.MustBeIgnored And Table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebRepeater, False) & _
                                       """, """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebRepeater, True) & _
                                       ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' Same table filter as the WebRepeaters tab, for the WebDataList kind.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebDataLists""")
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each Table As Table In Application.Tables

                If Not Table.MustBeIgnored And Table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebDataList, False) & _
                                       """, """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebDataList, True) & _
                                       ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' Same table filter, for the WebDataGrid kind.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebDataGrids""")
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each Table As Table In Application.Tables

                If Not Table.MustBeIgnored And Table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebDataGrid, False) & _
                                       """, """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebDataGrid, True) & _
                                       ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' Same table filter, for the WebCheckBoxList kind.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebCheckBoxLists""")
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each Table As Table In Application.Tables

                If Not Table.MustBeIgnored And Table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebCheckBoxList, False) & _
                                       """, """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebCheckBoxList, True) & _
                                       ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' Same table filter, for the WebListBox kind.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebListBoxes""")
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each Table As Table In Application.Tables

                If Not Table.MustBeIgnored And Table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebListBox, False) & _
                                       """, """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebListBox, True) & _
                                       ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                End If
            Next

            Response.WriteLine("")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' Same table filter, for the WebDropDownList kind; this is the last tab the script
            ' creates.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebDropDownLists""")
            Response.WriteLine(vbTab & "Set objTab = CreateTab(colTbxTabs, TabName)")

            For Each Table As Table In Application.Tables

                If Not Table.MustBeIgnored And Table.PrimaryKeys.Count = 1 Then
                    Response.WriteLine(vbTab & "objTab.ToolBoxItems.Add """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebDropDownList, False) & _
                                       """, """ & _
                                       GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebDropDownList, True) & _
                                       ","" + DllPath, vsToolBoxItemFormatDotNETComponent")
                End If
            Next

            Response.WriteLine("")
            ' Restores the Visible and AutoHides values saved before the edits; this runs only if
            ' every Add call succeeded, because error handling was switched back on earlier.
            Response.WriteLine(vbTab & "windows.Visible = visibleState")
            Response.WriteLine(vbTab & "windows.AutoHides = autoHidesState")
            Response.WriteLine("")
            Response.WriteLine("End Sub")
            Response.WriteLine("")
            ' CreateTab returns the new tab object, which the caller keeps in objTab for the
            ' ToolBoxItems.Add lines that follow.
            Response.WriteLine("Function CreateTab (colTbxTabs, ByVal TabName)")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "Dim objTab")
            Response.WriteLine(vbTab)
            ' Deleting a tab that does not exist raises an error, so it is suppressed here and
            ' cleared before normal handling resumes; the first run on a machine therefore works
            ' the same as a rerun.
            Response.WriteLine(vbTab & "On Error Resume Next")
            Response.WriteLine(vbTab & "colTbxTabs.Item(TabName).Delete()")
            Response.WriteLine(vbTab & "Err.Clear")
            Response.WriteLine(vbTab & "On Error Goto 0")
            Response.WriteLine(vbTab)
            ' The new tab is added under the same name and activated before the function returns
            ' it to DoTheWork.
            Response.WriteLine(vbTab & "Set objTab = colTbxTabs.Add(TabName)")
            Response.WriteLine(vbTab & "objTab.Activate()")
            Response.WriteLine(vbTab)
            Response.WriteLine(vbTab & "Set CreateTab = objTab")
            Response.WriteLine(vbTab)
            Response.WriteLine("End Function")

        Catch ex As Exception

            ' Marks the template run as failed with the exception message. This replaces the
            ' success message set at the start.
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Failed
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            ' The exception text is written into the same Response output, so the generated file
            ' holds a partial script followed by the error banner and the full exception.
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

            ' In design mode the error is shown in a message box and swallowed; otherwise Throw
            ' rethrows the original exception with its stack trace to the caller.
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(ex.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                Throw
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns a constant relative path: a folder name, a backslash, then the file name of the
    ''' uncustomize script for the Web Toolbox.
    ''' </summary>
    Public Function UncustomizeVSToolBoxWeb_GetName() As String
        Return "Visual Studio .NET\Uncustomize ToolBox (Web).vbs"
    End Function

End Class
