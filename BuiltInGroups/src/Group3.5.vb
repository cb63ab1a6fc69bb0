' Writes, line by line into Response, a Windows batch script that prepares a strong-name key and
' then builds the generated C# sources with the .NET command-line tools. CompileAll reads the
' database's proper name and several namespace settings through CommonClass and splices them into
' the command lines. It uses the Application, Source and Response members of Group3 for input,
' status reporting and output. The script runs in a fixed order: key setup, then a series of
' commented-out per-library build blocks the user may enable, then an active build of one combined
' assembly followed by signing and native image generation. Any exception is recorded on
' Source.CurrentTemplate and echoed into the output before it is shown or rethrown.
Imports System.Windows.Forms
Imports BuiltInGroupsExtension

Partial Public Class Group3
    ''' <summary>
    ''' Produces the whole batch in one pass and returns nothing; the script exists only as the text
    ''' appended to Response. Each emitted command is followed by an "if errorlevel 1 goto ERROR"
    ''' line. In cmd that test is true for any exit code of 1 or more, so the first failing tool
    ''' skips the rest of the script and lands on the :ERROR label written near the end. Dropping
    ''' one of those check lines lets the script carry on after that command fails.
    ''' </summary>
    Public Sub CompileAll()
        ' All output, including the name lookups, sits inside the Try. A failure anywhere leaves a
        ' partial script in Response, followed by the exception report from the Catch block.
        Try

            ' The success message is set before any work is done, and only the Catch block
            ' replaces it. Only the Catch block touches ExecutionStatusCode, so a run that
            ' completes keeps whatever status code the template already had.
            Source.CurrentTemplate.ExecutionStatusMessage = "The batch was successfully generated."

            ' ProperName is the file stem shared by the key pair, the combined DLL and its XML
            ' documentation file. If it returns Sample, the script works with
            ' PublicPrivateKey\Sample.snk, Bin\Sample.dll and Bin\Sample.xml. It is computed once
            ' here, whereas the namespace names below are looked up again at every use.
            Dim ProperName As String = CommonClass.GetProperName(Application.Database, False)

            ' @ECHO OFF stops cmd from echoing each command, so only the ECHO banners and the
            ' tools' own output appear when the batch runs.
            Response.WriteLine("@ECHO OFF")
            Response.WriteLine("ECHO --------------------- CREATING BIN AND PublicPrivateKey DIRECTORIES")
            ' A doubled quote inside a VB string literal emits one quote, so this writes IF NOT
            ' EXIST "Bin" MD "Bin". The existence test makes the step repeatable, because
            ' rerunning the batch does not fail on a folder that is already there. Bin receives
            ' every compiled assembly below, so it must exist before any csc /out or COPY targets
            ' it.
            Response.WriteLine("IF NOT EXIST ""Bin"" MD ""Bin""")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            ' The key folder is created the same way. It holds the key pair and the extracted
            ' public key that the sn.exe steps read.
            Response.WriteLine("IF NOT EXIST ""PublicPrivateKey"" MD ""PublicPrivateKey""")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            ' ECHO. with a dot prints an empty line; a bare ECHO with no text would instead report
            ' whether echoing is on.
            Response.WriteLine("ECHO.")
            ' Empty lines only separate sections in the generated file and have no effect when cmd
            ' runs it.
            Response.WriteLine("")
            Response.WriteLine("ECHO --------------------- CREATING STRONG NAME")
            ' sn.exe -k creates a key pair only when none exists yet, so the same key is kept
            ' across runs and every build is signed with it; deleting the .snk file makes the next
            ' run generate a different key. OLYMARS_LATEST_FXSDK stays as a %...% reference in the
            ' text, so cmd expands it when the batch runs, not when it is generated, and it must
            ' point at the folder holding sn.exe. With ProperName Sample, this line checks for and
            ' writes PublicPrivateKey\Sample.snk.
            Response.WriteLine("IF NOT EXIST ""PublicPrivateKey\" & ProperName & ".snk"" ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -k ""PublicPrivateKey\" & ProperName & ".snk""")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            ' sn.exe -p extracts the public half of the key pair into PublicKey.snk, again only
            ' when that file is absent. It reads the key pair created just above, so these two
            ' commands must stay in this order.
            Response.WriteLine("IF NOT EXIST ""PublicPrivateKey\PublicKey.snk"" ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -p ""PublicPrivateKey\" & ProperName & ".snk"" ""PublicPrivateKey\PublicKey.snk""")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            ' The public key is copied beside the output assemblies on every run, overwriting any
            ' earlier copy in Bin.
            Response.WriteLine("COPY ""PublicPrivateKey\PublicKey.snk"" ""Bin""")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' This starts the optional blocks. Each one echoes a banner and a hint, then writes
            ' its commands behind REM so cmd ignores them until the prefixes are removed. The
            ' commands are: csc.exe builds a separate library, sn.exe -Vr registers it to skip
            ' strong-name verification, sn.exe -R re-signs it with the full key pair, and NGEN.EXE
            ' installs a native image, each with its own errorlevel check. The banner names the
            ' library after the namespace setting passed to GetNamespaceName, so a setting that
            ' resolves to Sample.Data gives Sample.Data.dll.
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll")
            Response.WriteLine("ECHO If you wish to compile the data classes in a specific DLL, uncomment the next four lines in this batch file.")
            ' This library is built from the Version, DataClasses and DataClasses\Common sources
            ' and references no other DLL. The later optional libraries reference it through /r:,
            ' so it must be uncommented and built first for them to find it in Bin.
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /t:library /debug+ /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" Version\CS\*.cs DataClasses\CS\*.cs DataClasses\CS\Common\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            ' Inside the optional blocks, -Vr comes after compilation and before -R, the same
            ' order the active build uses at the end of the script.
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            ' sn.exe -R needs the full key pair, not PublicKey.snk, so this command depends on the
            ' key created at the top of the script.
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            ' OLYMARS_LATEST_FXBIN is also expanded by cmd at run time and must point at the
            ' folder holding csc.exe and NGEN.EXE.
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' The abstract-classes block follows the same banner, hint and four-command pattern.
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll")
            Response.WriteLine("ECHO If you wish to compile the abstract classes in a specific DLL, uncomment the next four lines in this batch file.")
            ' This references the data-classes DLL through /r:, so enabling this block only works
            ' once the data-classes block above has produced that file in Bin.
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" Version\CS\*.cs AbstractClasses\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' The SqlDataAdapters block repeats the pattern for the adapter sources.
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & ".dll")
            Response.WriteLine("ECHO If you wish to compile the SqlDataAdapters objects in a specific DLL, uncomment the next four lines in this batch file.")
            ' Like the abstracts library, this one references only the data-classes DLL, so the
            ' data-classes block must be enabled as well.
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & ".dll"" Version\CS\*.cs SqlDataAdapters\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & ".dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & ".dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & ".dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' This block builds all Windows controls into one library named after the Windows
            ' namespace setting.
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".dll")
            Response.WriteLine("ECHO If you wish to compile the Windows objects in a specific DLL, uncomment the next four lines in this batch file.")
            ' Each /res:file,name switch embeds a bitmap under a logical resource name built from
            ' the Windows namespace setting. With a setting of Sample.Windows, the first one
            ' becomes Sample.Windows.ComboBoxes.WinComboBox.bmp. This library compiles all four
            ' Windows control folders together and references the SqlDataAdapters, data-classes
            ' and abstracts DLLs, so those three blocks must be enabled and built before it.
            ' Renaming a resource here without matching the other blocks and the combined build
            ' gives differently named resources in different builds.
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WinComboBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes.WinComboBox.bmp /res:Images\WinCheckedListBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes.WinCheckedListBox.bmp /res:Images\WinListBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes.WinListBox.bmp /res:Images\WinDataGrid.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids.WinDataGrid.bmp  /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".dll"" Version\CS\*.cs Windows\ListBoxes\CS\*.cs Windows\ComboBoxes\CS\*.cs Windows\CheckedListBoxes\CS\*.cs Windows\DataGrids\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' The next four blocks split the Windows controls into one library each. Each embeds
            ' its single bitmap under the same logical name as in the combined Windows command and
            ' compiles only its own folder plus Version\CS.
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes.dll")
            Response.WriteLine("ECHO If you wish to compile the Windows CheckedListBoxes objects in a specific DLL, uncomment the next four lines in this batch file.")
            ' The split Windows libraries reference the data-classes and abstracts DLLs, so both
            ' of those blocks must be built first.
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WinCheckedListBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes.WinCheckedListBox.bmp /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes.dll"" Version\CS\*.cs Windows\CheckedListBoxes\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes.dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' The ComboBoxes library embeds only WinComboBox.bmp and compiles only the
            ' Windows\ComboBoxes sources besides the shared Version sources.
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes.dll")
            Response.WriteLine("ECHO If you wish to compile the Windows ComboBoxes objects in a specific DLL, uncomment the next four lines in this batch file.")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WinComboBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes.WinComboBox.bmp /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes.dll"" Version\CS\*.cs Windows\ComboBoxes\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes.dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids.dll")
            Response.WriteLine("ECHO If you wish to compile the Windows DataGrids objects in a specific DLL, uncomment the next four lines in this batch file.")
            ' Among the split Windows libraries, DataGrids is the only one that also references
            ' the SqlDataAdapters DLL, so that block must be built before this one.
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WinDataGrid.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids.WinDataGrid.bmp /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids.dll"" Version\CS\*.cs Windows\DataGrids\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids.dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' The ListBoxes library is the last split Windows block and follows the same
            ' single-folder, single-bitmap shape.
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes.dll")
            Response.WriteLine("ECHO If you wish to compile the Windows ListBoxes objects in a specific DLL, uncomment the next four lines in this batch file.")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WinListBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes.WinListBox.bmp /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes.dll"" Version\CS\*.cs Windows\ListBoxes\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes.dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' This embeds six Web control bitmaps and compiles all six Web folders into one
            ' library. Unlike the combined Windows library, it references only the data-classes
            ' and abstracts DLLs.
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".dll")
            Response.WriteLine("ECHO If you wish to compile the Web objects in a specific DLL, uncomment the next four lines in this batch file.")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WebDataGrid.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids.WebDataGrid.bmp /res:Images\WebDataList.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists.WebDataList.bmp /res:Images\WebRepeater.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters.WebRepeater.bmp /res:Images\WebDropDownList.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists.WebDropDownList.bmp /res:Images\WebListBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes.WebListBox.bmp /res:Images\WebCheckBoxList.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists.WebCheckBoxList.bmp /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".dll"" Version\CS\*.cs Web\DropDownLists\CS\*.cs Web\ListBoxes\CS\*.cs Web\CheckBoxLists\CS\*.cs Web\Repeaters\CS\*.cs Web\DataGrids\CS\*.cs Web\DataLists\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' The split Web libraries follow, one per control folder. Each embeds its single
            ' bitmap under the same logical name used in the combined Web command and references
            ' the data-classes and abstracts DLLs.
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists.dll")
            Response.WriteLine("ECHO If you wish to compile the Web CheckBoxLists objects in a specific DLL, uncomment the next four lines in this batch file.")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WebCheckBoxList.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists.WebCheckBoxList.bmp /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists.dll"" Version\CS\*.cs Web\CheckBoxLists\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists.dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids.dll")
            Response.WriteLine("ECHO If you wish to compile the Web DataGrids objects in a specific DLL, uncomment the next four lines in this batch file.")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WebDataGrid.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids.WebDataGrid.bmp /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids.dll"" Version\CS\*.cs Web\DataGrids\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids.dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists.dll")
            Response.WriteLine("ECHO If you wish to compile the Web DataLists objects in a specific DLL, uncomment the next four lines in this batch file.")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WebDataList.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists.WebDataList.bmp /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists.dll"" Version\CS\*.cs Web\DataLists\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists.dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists.dll")
            Response.WriteLine("ECHO If you wish to compile the Web DropDownLists objects in a specific DLL, uncomment the next four lines in this batch file.")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WebDropDownList.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists.WebDropDownList.bmp /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists.dll"" Version\CS\*.cs Web\DropDownLists\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists.dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes.dll")
            Response.WriteLine("ECHO If you wish to compile the Web ListBoxes objects in a specific DLL, uncomment the next four lines in this batch file.")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WebListBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes.WebListBox.bmp /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes.dll"" Version\CS\*.cs Web\ListBoxes\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes.dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' This is the last optional block. Nothing after it references any of the optional
            ' DLLs.
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters.dll")
            Response.WriteLine("ECHO If you wish to compile the Web Repeaters objects in a specific DLL, uncomment the next four lines in this batch file.")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WebRepeater.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters.WebRepeater.bmp /t:library /debug+ /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".dll"" /r:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/AbstractsNamespaceName") & ".dll"" /out:""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters.dll"" Version\CS\*.cs Web\Repeaters\CS\*.cs")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters.dll"" PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("REM ""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters.dll""")
            Response.WriteLine("REM if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' From here on the commands are active. NGEN.EXE /DELETE removes the native image
            ' registered for the previous Bin\ProperName.dll before that file is rebuilt below.
            ' Its exit code is checked like any other step, so a nonzero result stops the build
            ' here.
            Response.WriteLine("ECHO --------------------- DELETING PREVIOUS NATIVE IMAGE")
            Response.WriteLine("""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" /DELETE ""Bin\" & ProperName & ".dll""")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            Response.WriteLine("ECHO --------------------- COMPILING C# CODE: " & ProperName & ".dll")
            ' The main build compiles every generated source folder into one library named after
            ' ProperName, so it needs none of the optional DLLs above. It embeds all ten bitmaps
            ' under the same logical names the optional blocks use and defines the OLYMARS_DEBUG
            ' and OLYMARS_ATTRIBUTE conditional symbols for the C# sources. It also writes XML
            ' documentation to Bin\ProperName.xml. A new source folder or bitmap only reaches the
            ' main library if it is listed in this command.
            Response.WriteLine("""%OLYMARS_LATEST_FXBIN%\csc.exe"" /res:Images\WinComboBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes.WinComboBox.bmp /res:Images\WinCheckedListBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes.WinCheckedListBox.bmp /res:Images\WinListBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes.WinListBox.bmp /res:Images\WinDataGrid.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids.WinDataGrid.bmp /res:Images\WebDataGrid.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids.WebDataGrid.bmp /res:Images\WebDataList.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists.WebDataList.bmp /res:Images\WebRepeater.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Repeaters.WebRepeater.bmp /res:Images\WebDropDownList.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DropDownLists.WebDropDownList.bmp /res:Images\WebListBox.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".ListBoxes.WebListBox.bmp /res:Images\WebCheckBoxList.bmp," & CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists.WebCheckBoxList.bmp /define:OLYMARS_DEBUG /define:OLYMARS_ATTRIBUTE /t:library /debug+ /out:""Bin\" & ProperName & ".dll"" /doc:""Bin\" & ProperName & ".xml"" Version\CS\*.cs DataClasses\CS\*.cs DataClasses\CS\Common\*.cs AbstractClasses\CS\*.cs SqlDataAdapters\CS\*.cs Windows\ListBoxes\CS\*.cs Windows\ComboBoxes\CS\*.cs Windows\CheckedListBoxes\CS\*.cs Web\DropDownLists\CS\*.cs Web\ListBoxes\CS\*.cs Web\CheckBoxLists\CS\*.cs Web\Repeaters\CS\*.cs Windows\DataGrids\CS\*.cs Web\DataGrids\CS\*.cs Web\DataLists\CS\*.cs")
            ' A failed main compile skips signing and NGEN and goes straight to the error banner.
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            Response.WriteLine("ECHO --------------------- TURNING OFF SIGNATURE VERIFICATION")
            ' sn.exe -Vr registers the freshly compiled DLL to skip strong-name verification on
            ' this machine. This step and re-signing run after the compile because both operate on
            ' the finished Bin\ProperName.dll.
            Response.WriteLine("""%OLYMARS_LATEST_FXSDK%\sn.exe"" -Vr Bin\" & ProperName & ".dll")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            Response.WriteLine("ECHO --------------------- RESIGNING ASSEMBLY")
            ' sn.exe -R re-signs the assembly with the full key pair the key-setup step created.
            ' With ProperName Sample, it signs Bin\Sample.dll with PublicPrivateKey\Sample.snk.
            Response.WriteLine("""%OLYMARS_LATEST_FXSDK%\sn.exe"" -R Bin\" & ProperName & ".dll PublicPrivateKey\" & ProperName & ".snk")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' NGEN.EXE installs a native image for the re-signed DLL. It runs after -R so the
            ' image is generated from the final signed file, and the next run's /DELETE step
            ' removes it again.
            Response.WriteLine("""%OLYMARS_LATEST_FXBIN%\NGEN.EXE"" ""Bin\" & ProperName & ".dll""")
            Response.WriteLine("if errorlevel 1 goto ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' On success, execution jumps over the error banner straight to :END; without this
            ' line a clean build would also print the warning.
            Response.WriteLine("goto END")
            Response.WriteLine("")
            ' :ERROR is the target of every errorlevel check, so all failures share this one
            ' banner and then fall through to :END.
            Response.WriteLine(":ERROR")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            Response.WriteLine("ECHO.")
            ' The banner is the only failure message the script prints itself; the failing tool's
            ' own output appears above it.
            Response.WriteLine("ECHO --------------------- WARNING !!!!! AN ERROR HAS OCCURED !")
            Response.WriteLine("ECHO.")
            Response.WriteLine("")
            ' :END is reached both after success and after the error banner.
            Response.WriteLine(":END")
            Response.WriteLine("")
            ' This emits if "%1" == "" pause, so the window waits for a key only when the batch is
            ' run with no first argument. A caller passing any argument gets an unattended run.
            Response.WriteLine("if ""%1"" == """" pause")

        Catch Ex As Exception
            ' Marks the template as failed and replaces the success message set at the start with
            ' the exception's message.
            Source.CurrentTemplate.ExecutionStatusCode = Olymars.Executor.GenerationStatus.ErrorOccured
            Source.CurrentTemplate.ExecutionStatusMessage = Ex.Message

            ' The exception report is appended to the same Response output, after whatever part of
            ' the batch was already written. The generated text then ends with this report instead
            ' of a complete script.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(Ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(Ex.ToString())

            ' In design mode, the full exception is shown in a dialog and swallowed, so CompileAll
            ' returns normally with the error status set. Otherwise the exception is thrown on to
            ' the caller after the status and report have been recorded.
            If (Source.DesignMode) Then
                MessageBox.Show(Ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Ex
            End If
        End Try
    End Sub
End Class
