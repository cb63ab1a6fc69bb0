' Generates two Windows Script Host VBScript files by writing them line by line to the shared
' Response writer. UncustomizeVSToolBoxWeb emits a script that removes twelve web toolbox tabs
' named after Application.Database from a running or newly started IDE instance. PublishAssembly
' emits a script that copies the project's built .dll, .pdb and .xml files from a Bin folder into
' the registered public assemblies folder. The two scripts open with the same Yes/No/Cancel
' prompt, which picks the IDE release they act on. Both methods report through
' Source.CurrentTemplate: they set a success message first and overwrite status and message if
' writing throws. The *_GetName functions return the relative file name used for each script.
Partial Public Class Group3

#Region "Generated Metadata Properties"

#End Region


    ''' <summary>
    ''' Emits a script that deletes the web toolbox tabs for this database. The emitted text is the
    ''' method's only result: nothing here touches the IDE; the script does that when a user runs
    ''' it. Inside the string literals, "Response" is a variable of the emitted script, unrelated to
    ''' the Response writer this method writes to.
    ''' </summary>
    Public Sub UncustomizeVSToolBoxWeb()

        ' Every WriteLine sits inside one Try, so a failure part-way leaves a truncated script in
        ' the output followed by the exception banner from the Catch block.
        Try

            ' The success message is set before any output is written and stays unless the Catch
            ' block replaces it along with the failure status code.
            Source.CurrentTemplate.ExecutionStatusMessage = "The vbs file was successfully generated."

            ' With Option Explicit, every variable the emitted script uses must be declared, which
            ' is why each name, including the dialog constants, gets its own Dim line before it is
            ' assigned.
            Response.WriteLine("Option Explicit")
            Response.WriteLine("")
            Response.WriteLine("Dim Response")
            Response.WriteLine("Dim vbYesNoCancel")
            Response.WriteLine("Dim vbQuestion")
            Response.WriteLine("Dim vbCancel")
            Response.WriteLine("Dim vbCrLf")
            Response.WriteLine("")
            ' The script assigns these dialog values itself and compares the MsgBox result against
            ' them; the Yes and No values are set later inside DoTheWork.
            Response.WriteLine("vbYesNoCancel = 3")
            Response.WriteLine("vbQuestion = 32")
            Response.WriteLine("vbCancel = 2")
            Response.WriteLine("vbCrLf = Chr(13) + Chr(10)")
            Response.WriteLine("")
            ' The button style passed to MsgBox is vbYesNoCancel + vbQuestion, that is 3 + 32 =
            ' 35, giving three buttons with a question icon. The returned value (6, 7 or 2) is
            ' stored in the script-level Response variable.
            Response.WriteLine("Response = MsgBox(""Do you want to target the latest version of the .NET Framework and Visual Studio .NET?"" & vbCrLf & vbCrLf & ""Yes = .NET Framework 1.1 & VS .NET 2003"" & vbCrLf & ""No = .NET Framework 1.0 & VS .NET 2002"" & vbCrLf & ""Cancel = No change will be made"", vbYesNoCancel + vbQuestion, ""Which .NET version you want to use ?"")")
            Response.WriteLine("")
            ' Cancel ends the script here, so DoTheWork only ever receives Yes or No, and its
            ' If/ElseIf always assigns ProgID.
            Response.WriteLine("If Response = vbCancel Then WScript.Quit")
            Response.WriteLine("")
            ' The success echo is written after the DoTheWork call, so the user only sees it if
            ' DoTheWork returns without a raised error.
            Response.WriteLine("DoTheWork Response")
            Response.WriteLine("WScript.Echo ""Visual Studio.NET toolbox was successfully uncustomized!""")
            Response.WriteLine("")
            ' DoTheWork receives the dialog answer by value, picks an automation ProgID from it,
            ' attaches to the IDE, deletes the tabs through DeleteTab and then restores the
            ' toolbox window's display state.
            Response.WriteLine("Sub DoTheWork (ByVal Response)")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "Dim myDTE")
            Response.WriteLine(vbTab & "Dim objToolbox")
            Response.WriteLine(vbTab & "Dim colTbxTabs")
            Response.WriteLine(vbTab & "Dim objTab")
            Response.WriteLine(vbTab & "Dim vsWindowKindToolbox")
            Response.WriteLine(vbTab & "Dim TabName")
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
            ' Yes selects the "VisualStudio.DTE.7.1" ProgID and No selects "VisualStudio.DTE.7";
            ' the same answer-to-release mapping appears in PublishAssembly's registry key choice.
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
            ' This string is later passed to Windows.Item to look up the toolbox window; the
            ' script keeps it in a variable of its own and does not read it from a type library.
            Response.WriteLine(vbTab & "vsWindowKindToolbox = ""{B1E99781-AB81-11D0-B683-00AA00A3EE26}"" ")
            Response.WriteLine(vbTab)
            ' Errors are suppressed so that GetObject, which fails when no instance of the chosen
            ' ProgID is running, leaves myDTE as Nothing instead of stopping the script.
            Response.WriteLine(vbTab & "On Error Resume Next")
            Response.WriteLine(vbTab & "Set myDTE = GetObject(,ProgID)")
            Response.WriteLine("")
            ' When no running instance is found, the script starts a new one through CreateObject
            ' with the same ProgID.
            Response.WriteLine(vbTab & "If myDTE Is Nothing Then")
            Response.WriteLine(vbTab & vbTab & "Set myDTE = WScript.CreateObject(ProgID)")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' Still Nothing after both attempts means neither call produced an object, so the
            ' script reports that the IDE is missing and quits before touching any window.
            Response.WriteLine(vbTab & "If myDTE Is Nothing Then")
            Response.WriteLine(vbTab & vbTab & "WScript.Echo ""Visual Studio .NET is not installed on this computer.""")
            Response.WriteLine(vbTab & vbTab & "WScript.Quit" & vbTab)
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' Clearing the error and switching back to On Error Goto 0 makes any later failure,
            ' for example in Windows.Item, stop the script with an error instead of being silently
            ' skipped.
            Response.WriteLine(vbTab & "Err.Clear")
            Response.WriteLine(vbTab & "On Error Goto 0")
            Response.WriteLine("")
            ' The variable named windows holds the single toolbox window returned by Item, not a
            ' collection.
            Response.WriteLine(vbTab & "Set windows = myDTE.Windows.Item(vsWindowKindToolbox)")
            ' The toolbox's Visible and AutoHides values are saved first so they can be written
            ' back once every tab has been deleted.
            Response.WriteLine(vbTab & "visibleState = windows.Visible")
            Response.WriteLine(vbTab & "autoHidesState = windows.AutoHides")
            ' The toolbox is forced visible and pinned before its tab collection is read; the
            ' saved values undo this afterwards.
            Response.WriteLine(vbTab & "windows.Visible = True")
            Response.WriteLine(vbTab & "windows.AutoHides = False")
            Response.WriteLine(vbTab)
            ' windows.Object gives the toolbox automation object, whose ToolBoxTabs collection is
            ' then passed to each DeleteTab call.
            Response.WriteLine(vbTab & "Set objToolbox = windows.Object")
            Response.WriteLine(vbTab & "Set colTbxTabs = objToolbox.ToolBoxTabs")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' The database name is spliced into the script as literal text, so for a database
            ' named Sales the script sets TabName to "Sales Custom WebRepeaters". The six Custom
            ' tab names are deleted first, then the six Standard ones.
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebRepeaters""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebDataLists""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebDataGrids""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebCheckBoxLists""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebListBoxes""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Custom WebDropDownLists""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            ' The Standard block repeats the same six control kinds as the Custom block, in the
            ' same order, with "Standard" in place of "Custom".
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebRepeaters""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebDataLists""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebDataGrids""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebCheckBoxLists""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebListBoxes""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "'***************************************************************************")
            Response.WriteLine(vbTab & "TabName = """ & Application.Database & " Standard WebDropDownLists""")
            Response.WriteLine(vbTab & "DeleteTab colTbxTabs, TabName")
            Response.WriteLine("")
            ' The saved display state is restored only after the twelfth deletion; because error
            ' raising is on, a failure earlier in DoTheWork stops the script before this restore
            ' runs.
            Response.WriteLine(vbTab & "windows.Visible = visibleState")
            Response.WriteLine(vbTab & "windows.AutoHides = autoHidesState")
            Response.WriteLine("")
            Response.WriteLine("End Sub")
            Response.WriteLine("")
            ' DeleteTab takes the tab collection and a tab name and removes that tab if it exists.
            ' The emitted script declares this Sub after the main code, and VBScript resolves it
            ' when called.
            Response.WriteLine("Sub DeleteTab (colTbxTabs, TabName)")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "On Error Resume Next")
            ' Errors are suppressed around this call, so a tab name absent from the toolbox is
            ' silently skipped. Err.Clear and On Error Goto 0 then restore normal error raising
            ' before control returns to DoTheWork.
            Response.WriteLine(vbTab & "colTbxTabs.Item(TabName).Delete()")
            Response.WriteLine(vbTab & "Err.Clear")
            Response.WriteLine(vbTab & "On Error Goto 0" & vbTab)
            Response.WriteLine("")
            Response.WriteLine("End Sub")

        Catch exception As Exception

            ' The failure status code and the exception message replace the success message set at
            ' the start of the Try block.
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Failure
            Source.CurrentTemplate.ExecutionStatusMessage = exception.Message

            ' The banner and the full exception text are appended to the same Response output, so
            ' the generated file ends with the error details after whatever script text was
            ' already written.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(exception.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(exception.ToString())

            ' In design mode the exception is shown in a dialog and swallowed; otherwise the bare
            ' Throw rethrows it to the caller with its original stack trace.
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(exception.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                Throw
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns the relative name of the publish script, a folder part and a file name joined by a
    ''' backslash.
    ''' </summary>
    Public Function PublishAssembly_GetName() As String

        Return "Visual Studio .NET\Publish Assembly.vbs"

    End Function

    ''' <summary>
    ''' Emits a script that copies the build outputs named after the database into the IDE's public
    ''' assemblies folder. For each of five base names (the plain name plus .Forms,
    ''' .BusinessComponents, .TreeNodeFactory and .ObjectSpace) it copies the .dll, .pdb and .xml
    ''' files, fifteen files in all, each only if it exists.
    ''' </summary>
    Public Sub PublishAssembly()

        Try

            ' The status handling matches UncustomizeVSToolBoxWeb: this success message stands
            ' unless the Catch block overwrites it.
            Source.CurrentTemplate.ExecutionStatusMessage = "The vbs file was successfully generated."

            Response.WriteLine("Option Explicit")
            Response.WriteLine("")
            Response.WriteLine("Dim Response")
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
            ' The prompt, the dialog style of 35 and the Cancel exit are the same as in the
            ' toolbox script, so DoTheWork again only runs with Yes (6) or No (7).
            Response.WriteLine("Response = MsgBox(""Do you want to target the latest version of the .NET Framework and Visual Studio .NET?"" & vbCrLf & vbCrLf & ""Yes = .NET Framework 1.1 & VS .NET 2003"" & vbCrLf & ""No = .NET Framework 1.0 & VS .NET 2002"" & vbCrLf & ""Cancel = No change will be made"", vbYesNoCancel + vbQuestion, ""Which .NET version you want to use ?"")")
            Response.WriteLine("")
            Response.WriteLine("If Response = vbCancel Then WScript.Quit")
            Response.WriteLine("")
            Response.WriteLine("DoTheWork Response")
            ' The closing echo is printed even when some copies failed, because each failure is
            ' reported, cleared and then skipped inside DoTheWork.
            Response.WriteLine("WScript.Echo ""References to your various assemblies are now available from Visual Studio.NET!""")
            Response.WriteLine("")
            Response.WriteLine("Sub DoTheWork (ByVal Response)")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "Dim DllPath")
            Response.WriteLine(vbTab & "Dim PublicAssembliesPath")
            Response.WriteLine(vbTab & "Dim WSHShell")
            Response.WriteLine(vbTab & "Dim fso")
            Response.WriteLine(vbTab & "Dim vbYes")
            Response.WriteLine(vbTab & "Dim vbNo")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "vbYes = 6")
            Response.WriteLine(vbTab & "vbNo = 7")
            Response.WriteLine("")
            ' The answer selects the registry key to read: Yes reads the 7.1 key and No reads the
            ' 7.0 key. Each path ends with a backslash, which makes RegRead return that key's
            ' default value.
            Response.WriteLine(vbTab & "If Response = vbYes Then")
            Response.WriteLine("")
            Response.WriteLine(vbTab & vbTab & "PublicAssembliesPath = ""HKLM\SOFTWARE\Microsoft\VisualStudio\7.1\AssemblyFolders\PublicAssemblies\""")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "ElseIf Response = vbNo Then")
            Response.WriteLine("")
            Response.WriteLine(vbTab & vbTab & "PublicAssembliesPath = ""HKLM\SOFTWARE\Microsoft\VisualStudio\7.0\AssemblyFolders\PublicAssemblies\""")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' The WScript.Shell object is used only for this single registry read and is released
            ' straight after it.
            Response.WriteLine(vbTab & "Set WSHShell = WScript.CreateObject(""WScript.Shell"")")
            Response.WriteLine(vbTab & "On Error Resume Next")
            ' On success, PublicAssembliesPath is overwritten: it held the registry key path and
            ' now holds the folder path stored in the key's default value.
            Response.WriteLine(vbTab & "PublicAssembliesPath = WSHShell.RegRead(PublicAssembliesPath)")
            Response.WriteLine(vbTab & "Set WSHShell = Nothing")
            Response.WriteLine("")
            ' A non-zero error number means the registry read failed, which the script reports as
            ' the IDE not being installed before quitting.
            Response.WriteLine(vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine("")
            Response.WriteLine(vbTab & vbTab & "WScript.Echo ""Visual Studio .NET is not installed on this computer.""")
            Response.WriteLine(vbTab & vbTab & "WScript.Quit")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "On Error Resume Next")
            ' On Error Resume Next stays in effect for every copy below, so one missing or locked
            ' file cannot stop the remaining copies.
            Response.WriteLine(vbTab & "Set fso = CreateObject(""Scripting.FileSystemObject"")")
            Response.WriteLine("")
            ' The source folder comes from the script's own location. For ScriptFullName
            ' "D:\Gen\Tools\Publish Assembly.vbs" and ScriptName "Publish Assembly.vbs", Left
            ' keeps "D:\Gen\Tools\", and appending "..\Bin\" gives a Bin folder next to Tools. The
            ' file name comes from GetProperName applied to Application.Database and is fixed when
            ' the script is generated.
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".dll""")
            ' A file missing from Bin is skipped with no message; only files that exist are
            ' copied.
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            ' The third CopyFile argument, True, overwrites a file of the same name already in the
            ' public assemblies folder, so running the script again replaces older copies.
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".dll"", True")
            ' Each copy checks Err.Number right away and clears it after the echo, so the next
            ' check reflects only the next copy.
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the assembly " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".dll: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' The same check-copy-report block is repeated for the debug symbols file; its message
            ' says "file" instead of "assembly".
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".pdb""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".pdb"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the file " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".pdb: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' The XML file with the same base name is copied the same way, so it sits next to its
            ' assembly in the target folder.
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".xml""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".xml"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the file " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".xml: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' The next three blocks repeat the .dll, .pdb and .xml pattern for the ".Forms" base
            ' name; later groups use ".BusinessComponents", ".TreeNodeFactory" and ".ObjectSpace".
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".Forms.dll""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".Forms.dll"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the assembly " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".Forms.dll: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".Forms.pdb""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".Forms.pdb"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the file " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".Forms.pdb: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".Forms.xml""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".Forms.xml"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the file " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".Forms.xml: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' Every block reuses DllPath and rebuilds it from ScriptFullName, so the variable
            ' holds only the path of the file currently being copied.
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".BusinessComponents.dll""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".BusinessComponents.dll"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the assembly " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".BusinessComponents.dll: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".BusinessComponents.pdb""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".BusinessComponents.pdb"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the file " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".BusinessComponents.pdb: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".BusinessComponents.xml""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".BusinessComponents.xml"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the file " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".BusinessComponents.xml: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' The order of the groups matters only for the order of error messages; no copy
            ' depends on an earlier one succeeding.
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".TreeNodeFactory.dll""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".TreeNodeFactory.dll"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the assembly " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".TreeNodeFactory.dll: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".TreeNodeFactory.pdb""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".TreeNodeFactory.pdb"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the file " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".TreeNodeFactory.pdb: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".TreeNodeFactory.xml""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".TreeNodeFactory.xml"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the file " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".TreeNodeFactory.xml: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' ".ObjectSpace" is the last base name; its three files finish the fifteen copies.
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".ObjectSpace.dll""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".ObjectSpace.dll"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the assembly " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".ObjectSpace.dll: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".ObjectSpace.pdb""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".ObjectSpace.pdb"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the file " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".ObjectSpace.pdb: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            Response.WriteLine(vbTab & "DllPath = Left(WScript.ScriptFullName, Len(WScript.ScriptFullName) - Len(WScript.ScriptName) ) + ""..\Bin\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".ObjectSpace.xml""")
            Response.WriteLine(vbTab & "If fso.FileExists(DllPath) Then")
            Response.WriteLine(vbTab & vbTab & "fso.CopyFile DllPath, PublicAssembliesPath + ""\" & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".ObjectSpace.xml"", True")
            Response.WriteLine(vbTab & vbTab & "If Err.Number <> 0 Then")
            Response.WriteLine(vbTab & vbTab & vbTab & "WScript.Echo ""Unable to copy the file " & BuiltInGroupsExtension.CommonClass.GetProperName(Application.Database, False) & ".ObjectSpace.xml: "" & Err.Description")
            Response.WriteLine(vbTab & vbTab & vbTab & "Err.Clear")
            Response.WriteLine(vbTab & vbTab & "End If")
            Response.WriteLine(vbTab & "End If")
            Response.WriteLine("")
            ' After the last copy the FileSystemObject is released, and the error state is cleared
            ' and normal error raising restored before DoTheWork returns.
            Response.WriteLine(vbTab & "Set fso = Nothing")
            Response.WriteLine(vbTab & "Err.Clear")
            Response.WriteLine(vbTab & "On Error Goto 0")
            Response.WriteLine("")
            Response.WriteLine("End Sub")

        Catch exception As Exception

            ' The Catch block matches the one in UncustomizeVSToolBoxWeb: it records failure,
            ' writes the exception into the generated output and then either shows it or rethrows
            ' it.
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.Failure
            Source.CurrentTemplate.ExecutionStatusMessage = exception.Message

            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(exception.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(exception.ToString())

            ' Only in design mode does the exception stop here; at other times the rethrow lets
            ' the caller handle the failure.
            If Source.DesignMode Then
                System.Windows.Forms.MessageBox.Show(exception.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Else
                Throw
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns the relative name for the unpublish script, in the same folder as the name returned
    ''' by PublishAssembly_GetName.
    ''' </summary>
    Public Function UnpublishAssembly_GetName() As String

        Return "Visual Studio .NET\Unpublish Assembly.vbs"

    End Function

End Class
