' Shared helpers for the part and model editor. At module level they give folder paths; the nested
' Util class holds string, file-name, unit and dialog utilities, a recursive expression evaluator,
' wiring between flow and thermal connection points, part replacement, import of external flow-bar
' geometry into a complex part, and opening part definitions in docks or tabs. Most methods act on
' globals such as CMod, ModifyingPart, ModifyingModel, currDraw and formSystemDisplay, which must
' be set first. Evaluation state lives in the Inst() singleton, and SetPrimitives must fill the
' global-name table before EvaluateExpression reads it. Parts created while connecting are added
' to the edited object through AddPart.
Imports ELBEVEL.GlbPartProperties
Imports ELBEVEL.GlbLoadSave
Imports ELBEVEL.GlbDocks
Imports ELBEVEL.GlbConnections
Imports System.Xml.Serialization
Imports System.Reflection
Imports System.Web
Imports ELBEVEL.GlbParts
Imports ELBEVEL.GlbModel

Public Module GlbUtility
    ''' <summary>
    ''' Root folder of the part library. The import routines build default part file paths by
    ''' appending subfolders to it, so it must be set before they run.
    ''' </summary>
    Public PART_PATH As String

    'Path to GUI.exe
    Public PthGUI As String = My.Application.Info.DirectoryPath & "\"

    ''' <summary>
    ''' Returns the models folder with a trailing backslash. When appInfo holds no folder,
    ''' CreateModelFolderIfNeeded is called first and modelsLocation is read only after that call,
    ''' so the value it leaves there is used.
    ''' </summary>
    Public ReadOnly Property Model_Path() As String
        Get
            If GlbApplication.appInfo.modelsLocation IsNot Nothing AndAlso GlbApplication.appInfo.modelsLocation <> "" Then
                Return GlbApplication.appInfo.modelsLocation & "\"
            Else
                GlbApplication.appInfo.CreateModelFolderIfNeeded()
                Return GlbApplication.appInfo.modelsLocation & "\"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as Model_Path for the materials folder. An empty or missing setting triggers
    ''' CreateMaterialsFolderIfNeeded before the location is read, and the result ends in a
    ''' backslash so callers can append a file or subfolder name.
    ''' </summary>
    Function GetMaterialsPath() As String
        If GlbApplication.appInfo.materialsLocation IsNot Nothing AndAlso GlbApplication.appInfo.materialsLocation <> "" Then
            Return GlbApplication.appInfo.materialsLocation & "\"
        Else
            GlbApplication.appInfo.CreateMaterialsFolderIfNeeded()
            Return GlbApplication.appInfo.materialsLocation & "\"
        End If
    End Function

    ''' <summary>
    ''' The fluids folder is a fixed subfolder of the materials folder, so changing the materials
    ''' location moves it too. The result ends in a backslash.
    ''' </summary>
    Function GetFluidsPath() As String
        Return GetMaterialsPath() & "fluids\"
    End Function

    ''' <summary>
    ''' Images folder from appInfo with a trailing backslash; an unset location is created through
    ''' CreateImagesFolderIfNeeded first. getLocalImagePath depends on this exact string to decide
    ''' whether an image already lives in the folder.
    ''' </summary>
    Function GetImagesPath() As String
        If GlbApplication.appInfo.imagesLocation IsNot Nothing AndAlso GlbApplication.appInfo.imagesLocation <> "" Then
            Return GlbApplication.appInfo.imagesLocation & "\"
        Else
            GlbApplication.appInfo.CreateImagesFolderIfNeeded()
            Return GlbApplication.appInfo.imagesLocation & "\"
        End If
    End Function

    ''' <summary>
    ''' The images folder of the library in its default place (Library Locations, Restore
    ''' Defaults), whatever images folder the user chose.
    ''' </summary>
    Function GetImagesPathLibrary() As String
        Return GetDocumentsPath() & "images\"
    End Function

    ''' <summary>
    ''' Returns the per-user local application data folder for this program with a trailing
    ''' backslash, creating it when absent. CreateDirectory also builds any missing parent folders.
    ''' </summary>
    Function GetAppDataPath() As String
        Dim localAppDataFolder As String
        Dim TESfolder As String

        localAppDataFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        TESfolder = localAppDataFolder & "\ELBEVEL" 'file path where models are saved under app data folder

        If Not System.IO.Directory.Exists(TESfolder) Then
            System.IO.Directory.CreateDirectory(TESfolder)
        End If

        Return TESfolder & "\"
    End Function

    ''' <summary>
    ''' Builds a per-user local application data path for a different folder name. Unlike
    ''' GetAppDataPath it does not create the folder, so callers must not assume it exists.
    ''' </summary>
    Function GetADFloAppDataPath() As String
        Dim localAppDataFolder As String
        Dim ADFloFolder As String

        localAppDataFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        ADFloFolder = localAppDataFolder & "\ADFlo" 'file path where models are saved under app data folder

        Return ADFloFolder & "\"
    End Function

    ''' <summary>
    ''' Returns the program's subfolder of the user's Documents folder with a trailing backslash,
    ''' creating it when missing. GetImagesPathLibrary derives the default images folder from it.
    ''' </summary>
    Function GetDocumentsPath() As String
        Dim strDocumentsFolder As String
        Dim TESfolder As String

        strDocumentsFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        TESfolder = strDocumentsFolder & "\ELBEVEL\"

        If System.IO.Directory.Exists(TESfolder) = False Then
            System.IO.Directory.CreateDirectory(TESfolder)
        End If

        Return TESfolder
    End Function

    ''' <summary>
    ''' Copies appInfo.xml and Globals.xml from the executable's folder into destFolder, which must
    ''' end with a separator. A missing source file is skipped. File.Copy is called without
    ''' overwrite, so it throws IOException if the destination already holds a file of that name.
    ''' </summary>
    Public Sub CopyFilesFromAppDirToAppDataDir(ByVal destFolder As String)
        Dim appInfo As String = pthGUI & "appInfo.xml"
        Dim globals As String = pthGUI & "Globals.xml"

        If System.IO.File.Exists(appInfo) Then
            System.IO.File.Copy(appInfo, destFolder & "appInfo.xml")
        End If

        If System.IO.File.Exists(globals) Then
            System.IO.File.Copy(globals, destFolder & "Globals.xml")
        End If
    End Sub

    ''' <summary>
    ''' Groups the editor helpers as Shared members, plus per-instance state for expression
    ''' evaluation that is reached through the Inst() singleton.
    ''' </summary>
    Public Class Util
        ''' <summary>
        ''' A single double-quote character. EvaluateExpression uses it to skip quoted text while it
        ''' scans for operators.
        ''' </summary>
        Public Const QUOTE_DBL As String = """"
        Public Const LIBRARY_COMPONENTS_TITLE As String = "Library Components"
        Public Const FULL_MODEL_TITLE As String = "Full Model"
        Public Const TAB_R As String = vbTab
        ''' <summary>
        ''' Characters that IsOperator treats as operators. ErrorCheckName forbids a wider set of
        ''' characters in names.
        ''' </summary>
        Public Const OPERATORS_STRING As String = "+-/\*()^,<>=%"
        Public Const MATERIAL_EXT As String = ".matl"
        Public Const HALF As Single = 0.5

        ''' <summary>
        ''' Name-to-value table of global quantities: pi, the global expressions of the first load
        ''' case, Ambient, Gravity and PressureRef. SetPrimitives rebuilds it and
        ''' EvaluateExpressionNonNumeric reads it. A plain Hashtable is used, so keys are
        ''' case-sensitive.
        ''' </summary>
        Public m_Primitives As Hashtable
        Public m_UProps As List(Of UserProp)
        ''' <summary>
        ''' Solver property being evaluated, if any. When it is not Nothing, a user property
        ''' referenced by a solver expression is converted into this property's unit rather than
        ''' into SI.
        ''' </summary>
        Public m_Sprop As SolverProp
        ''' <summary>
        ''' Unit carried between recursive evaluation steps. It is set when a user property's value
        ''' is used in its own unit, and the parent-part branch of EvaluateExpressionNonNumeric then
        ''' converts into it instead of SI. SetPrimitives resets it.
        ''' </summary>
        Public m_DefaultUnitToConvertTo As ELBEVEL.GlbUnit.Unit

        ''' <summary>
        ''' Binding strength of operators for the top-level split in EvaluateExpression; a smaller
        ''' value binds more loosely. The scan keeps the operator with the smallest value, and on
        ''' ties the rightmost one, so that operator becomes the root of the evaluation. None means
        ''' no operator was found. The scan assigns only Concat, Power, Times, IntDiv, Modulus and
        ''' Plus; comparisons share Plus.
        ''' </summary>
        Private Enum Precedence
            None = 15
            Concat = 11
            Unary = 10
            Power = 9
            Times = 8
            Div = 7
            IntDiv = 6
            Modulus = 5
            Plus = 4
        End Enum


#Region "FORMS"
        Private Shared clsUtility_ As Util
        ''' <summary>
        ''' Lazily created single Util instance that holds the evaluator state. The first call
        ''' creates it and later calls return the same object.
        ''' </summary>
        Public Shared Function Inst() As Util
            If clsUtility_ Is Nothing Then clsUtility_ = New Util
            Return clsUtility_
        End Function

#End Region

#Region "Dictionary functions"
        ''' <summary>
        ''' These dictionary helpers upper-case every key, so lookups ignore case as long as all
        ''' adds and reads go through them. For example, DicAdd(d, "Pump", x) followed by DicHas(d,
        ''' "PUMP") gives True, and a second DicAdd with a name differing only in case throws.
        ''' </summary>
        Public Shared Function DicHas(ByVal dic As IDictionary, ByVal name As String) As Boolean
            Return dic.Contains(name.ToUpper)
        End Function

        Public Shared Function DicGet(ByVal dic As IDictionary, ByVal name As String) As Object
            Return dic.Item(name.ToUpper)
        End Function

        Public Shared Sub DicAdd(ByVal dic As IDictionary, ByVal name As String, ByVal obj As Object)
            dic.Add(name.ToUpper, obj)
        End Sub

        Public Shared Sub DicRemove(ByVal dic As IDictionary, ByVal name As String)
            dic.Remove(name.ToUpper)
        End Sub
#End Region

#Region "String functions"
        ''' <summary>
        ''' True when chr is in OPERATORS_STRING. Square brackets and '&amp;' are not in that set.
        ''' </summary>
        Public Shared Function IsOperator(ByVal chr As Char) As Boolean
            If OPERATORS_STRING.Contains(chr) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Turns underscores into spaces for display, so "Mass_Flow_Rate" becomes "Mass Flow Rate".
        ''' replaceSpacesWus does the reverse.
        ''' </summary>
        Public Shared Function replaceUnderscores(ByVal str As String) As String
            Dim strReturn As String = str.Replace("_", " ")
            Return strReturn
        End Function

        Public Shared Function replaceSpacesWus(ByVal str As String) As String
            Dim strReturn As String = str.Replace(" ", "_")
            Return strReturn
        End Function
#End Region

#Region "DataGridView functions"
        ''' <summary>
        ''' Pastes tab-separated clipboard text into dgv, starting at the first entry of
        ''' SelectedCells, or at row 0, column 0 when nothing is selected. Rows come from CR/LF
        ''' breaks with empty lines dropped, and cells come from tabs. The grid gains rows to fit
        ''' the pasted text, but values beyond its right edge are discarded.
        ''' </summary>
        Public Shared Sub pastefromclipboardtodatagridview(ByVal dgv As DataGridView)
            Dim Newline() As Char = {Chr(13), Chr(10)}
            Dim tab() As Char = {Chr(9)}
            Dim rowsInClipboard() As String
            Dim rowsInDataGridView() As String
            Dim clipboardData As IDataObject
            Dim stringClipboardData As String
            Dim i As Integer
            Dim row As Integer
            Dim column As Integer
            Dim clmn As Integer
            Dim clmn2 As Integer


            clipboardData = Clipboard.GetDataObject
            ' The clipboard must hold text. With none, GetData yields Nothing and the Split below
            ' throws.
            stringClipboardData = clipboardData.GetData(DataFormats.Text)
            rowsInClipboard = stringClipboardData.Split(Newline, StringSplitOptions.RemoveEmptyEntries)
            row = 0
            column = 0
            If dgv.SelectedCells.Count > 0 Then
                row = dgv.SelectedCells(0).RowIndex
                column = dgv.SelectedCells(0).ColumnIndex
            End If


            'if theres not enough rows, add more. The blank new row of a grid that lets the user add rows
            'holds no values, so it is not counted.
            Dim newRow As Integer = If(dgv.AllowUserToAddRows, 1, 0)
            ' Example: 5 grid rows including the new-row placeholder, pasting at row 3 with 4
            ' clipboard rows. 5 - 1 = 4 data rows is less than 3 + 4 = 7, so 7 - 5 + 1 = 3 rows
            ' are added, giving data rows 0 to 6.
            If dgv.Rows.Count - newRow < row + rowsInClipboard.Length Then
                dgv.Rows.Add(row + rowsInClipboard.Length - dgv.Rows.Count + newRow)
            End If


            ' loops through the rows of the clipboard
            For i = 0 To rowsInClipboard.Length - 1
                ' Cells within a clipboard row are tab-separated, and each row may hold a
                ' different number of cells.
                rowsInDataGridView = rowsInClipboard(i).Split(tab)


                ' loops through the columns of the clipboard
                clmn2 = 0
                ' clmn indexes clipboard cells and advances only when a value is written. clmn2 is
                ' the offset from the start column and advances on every grid column, so hidden
                ' columns are skipped without using up a value. Example: start column 0, column 1
                ' hidden, text "a<tab>b": a goes to column 0, column 1 is passed over, b goes to
                ' column 2.
                clmn = 0
                ' The loop stops when the clipboard row is used up or no grid columns remain to
                ' the right; surplus values are dropped.
                Do While clmn < rowsInDataGridView.Length AndAlso clmn2 + column < dgv.Columns.Count
                    If dgv.ColumnCount - 1 >= column + clmn2 AndAlso dgv.Columns(column + clmn2).Visible Then
                        dgv.Rows(row + i).Cells(column + clmn2).Value = rowsInDataGridView(clmn)
                        clmn = clmn + 1
                    End If
                    clmn2 = clmn2 + 1
                Loop


            Next


        End Sub
#End Region

#Region "Error message functions"
        ''' <summary>
        ''' Reports an exception to the user. It first resets the status bar to Ready without an
        ''' undo entry, then shows the message and stack trace in a critical box unless
        ''' SuppressMsgBox is set. Exceptions whose message starts with "Suppress" are not shown at
        ''' all. Every failure inside is caught by the outer handler, so the method does not throw
        ''' back to its caller.
        ''' </summary>
        Public Shared Sub PrintErr(ByVal ex_ As Exception, Optional ByVal SuppressMsgBox As Boolean = False, Optional ByVal PreMessage As String = "")
            Try
                DoCmd("Ready", False)

                If Not ex_.Message.StartsWith("Suppress") Then

                    Dim Message As String = ex_.Message & vbNewLine & ex_.StackTrace

                    If PreMessage <> "" Then
                        ' Example: PreMessage "Load" with message "Bad file" gives "Load - Bad
                        ' file" followed by the stack trace.
                        Message = PreMessage & " - " & Message
                    End If

                    Try
                        If Not SuppressMsgBox Then
                            MsgBox(Message, MsgBoxStyle.Critical, "Error")
                        End If
                    Catch ex As Exception
                        ' If the first MsgBox throws, the same box is tried once more; a second
                        ' failure falls to the outer catch.
                        If Not SuppressMsgBox Then
                            MsgBox(Message, MsgBoxStyle.Critical, "Error")
                        End If
                    End Try
                End If
            Catch ex As Exception

            End Try


        End Sub
#End Region

#Region "warning functions"
        ''' <summary>
        ''' Shows a message in the given style and returns the user's choice. If MsgBox throws, Yes
        ''' is returned, so a caller that branches on the answer goes on as if the user agreed.
        ''' </summary>
        Public Shared Function PrintWarn(ByVal str As String, ByVal style As MsgBoxStyle) As MsgBoxResult
            Dim msgbr As MsgBoxResult = MsgBoxResult.Yes
            Try
                msgbr = MsgBox(str, style)
                Return msgbr
            Catch ex As Exception
                Return msgbr
            End Try
        End Function
#End Region

#Region "File names"
        ''' <summary>
        ''' Removes everything from the last '.' onward and keeps the folder part, so
        ''' "C:\m\pump.v2.adpt" gives "C:\m\pump.v2". A name with no dot comes back unchanged.
        ''' </summary>
        Public Shared Function getFileNameWOextFromFileName(ByVal fileName As String) As String
            Dim spot As Integer = fileName.LastIndexOf(".")
            If spot <> -1 Then
                Return fileName.Remove(spot, fileName.Length - spot)
            Else
                Return fileName
            End If
        End Function

        ''' <summary>
        ''' Splits on '\' or '/'. Without the extension, the name is cut at the first '.', so
        ''' "C:\m\pump.v2.adpt" gives "pump". With the extension, it gives "pump.v2.adpt".
        ''' </summary>
        Public Shared Function getNameFromFileName(ByVal fileName_ As String, Optional ByVal blnWithExtension As Boolean = False) As String
            Dim strs As String()
            strs = fileName_.Split("\"c, "/"c)
            If blnWithExtension = False Then
                strs = strs(strs.Length - 1).Split(".")
            Else
                Return strs(strs.Length - 1)
            End If
            Return strs(0)
        End Function

        ''' <summary>
        ''' The input must contain a '\' or '/'. Otherwise Substring gets a length of -1 and throws.
        ''' </summary>
        Public Shared Function getFilePathFromFileName(ByVal fileName_ As String) As String
            Dim strReturn As String = fileName_
            Dim spot As Integer = strReturn.LastIndexOfAny("\/")
            strReturn = strReturn.Substring(0, spot)


            Return strReturn
        End Function

        ''' <summary>
        ''' Strips the last extension from a full path by splitting on every '.', so dots in folder
        ''' names count too. "a" stays "a", "x.adpt" gives "x", and "a.b.c" gives "a.b". With
        ''' exactly one dot anywhere in the path, everything from that dot on is removed.
        ''' </summary>
        Public Shared Function getFilePathAndNameFromFileName(ByVal fileName_ As String) As String
            Dim strReturn As String = ""
            'if extension
            Dim strs As String()
            strs = fileName_.Split(".")
            If strs.Length < 2 Then
                Return fileName_
            ElseIf strs.Length = 2 Then
                Return strs(0)
            Else
                For i As Integer = 0 To strs.Length - 2
                    strReturn &= strs(i) & "."
                Next
            End If

            ' Drops the '.' that the loop appended after the last kept piece.
            strReturn = strReturn.Remove(strReturn.Length - 1, 1)


            Return strReturn
        End Function
#End Region

#Region "File System Functions"
        'Gets path of EFlo that is locally installed
        Public Shared Function GetElectroFloFolder() As String
            ' Reads the install folder of the external flow program from a per-user registry
            ' value. The empty-string default is returned when the value is missing, and Nothing
            ' when the key itself is absent. Callers append the executable name directly, so the
            ' stored folder must end with a separator.
            Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElectroFlo", "EFlodir", "")
        End Function

        ''' <summary>
        ''' The fluid file of a Fluid part, in the fluids folder, as the solver input names it: a
        ''' leading double quote, then the lower-cased path.
        ''' </summary>
        Public Shared Function GetFluidFullFileName(ByVal prt As Part) As String
            ' The evaluated File_Name may already start with a quote. TrimStart removes any
            ' leading quotes, so exactly one is placed in front of the folder path.
            Return """" & GetFluidsPath() & prt.getEvaluatedSPropVal("File_Name", "0", True, False).ToLower.TrimStart(""""c)
        End Function
#End Region

        ''' <summary>
        ''' Rebuilds dlg.Filter from scratch. Entries appear in a fixed order set here: custom, the
        ''' four model and part file types, XML, image, recovery, result, then all files. Argument
        ''' order does not matter. customExt is given without a dot, so "csv" yields "csv
        ''' files|*.csv". With only blnXML and blnAll set, the filter is "XML files|*.xml|All
        ''' files|*.*". With every flag False it is empty.
        ''' </summary>
        Public Shared Sub ChangeOpenFilter(ByVal dlg As OpenFileDialog, ByVal blnAll As Boolean, ByVal blnXML As Boolean, ByVal blnImage As Boolean, ByVal blnRecovery As Boolean, ByVal blnResult As Boolean, ByVal blnAFLO As Boolean, ByVal blnAPRT As Boolean, ByVal blnCustom As Boolean, ByVal customExt As String, ByVal blnADFL As Boolean, ByVal blnADPT As Boolean)
            dlg.Filter = ""
            If blnCustom = True Then
                dlg.Filter = customExt & " files|*." & customExt
            End If

            If blnADFL = True Then
                Dim t As String = ""
                ' The separator is added only when an earlier entry exists, so the filter string
                ' never starts with '|'.
                If dlg.Filter <> "" Then
                    t = t & "|"
                End If
                dlg.Filter = dlg.Filter & t & "ThermoFlo Model files|*.adfl"
            End If

            If blnADPT = True Then
                Dim t As String = ""
                If dlg.Filter <> "" Then
                    t = t & "|"
                End If
                dlg.Filter = dlg.Filter & t & "ThermoFlo Part files|*.adpt"
            End If

            If blnAFLO = True Then
                Dim t As String = ""
                If dlg.Filter <> "" Then
                    t = t & "|"
                End If
                dlg.Filter = dlg.Filter & t & "ThermoFlo Model files|*.aflo"
            End If

            If blnAPRT = True Then
                Dim t As String = ""
                If dlg.Filter <> "" Then
                    t = t & "|"
                End If
                dlg.Filter = dlg.Filter & t & "ThermoFlo Part files|*.aprt"
            End If

            If blnXML = True Then
                Dim t As String = ""
                If dlg.Filter <> "" Then
                    t = t & "|"
                End If
                dlg.Filter = dlg.Filter & t & "XML files|*.xml"
            End If

            If blnImage = True Then
                Dim t As String = ""
                If dlg.Filter <> "" Then
                    t = t & "|"
                End If
                dlg.Filter = dlg.Filter & t & "Image files|*.bmp;*.jp*g;*.png;*.gif"
            End If

            If blnRecovery = True Then
                Dim t As String = ""
                If dlg.Filter <> "" Then
                    t = t & "|"
                End If
                dlg.Filter = dlg.Filter & t & "Recover files(.cmod)|*.cmod"
            End If

            If blnResult = True Then
                Dim t As String = ""
                If dlg.Filter <> "" Then
                    t = t & "|"
                End If
                dlg.Filter = dlg.Filter & t & "Result files(.out)|*.out"
            End If

            If blnAll = True Then
                Dim t As String = ""
                If dlg.Filter <> "" Then
                    t = t & "|"
                End If
                dlg.Filter = dlg.Filter & t & "All files|*.*"
            End If
        End Sub

        ''' <summary>
        ''' Same scheme as ChangeOpenFilter for save dialogs, with fewer choices and only bitmaps
        ''' for images. The order is the four model and part file types, XML, bitmap, then all
        ''' files.
        ''' </summary>
        Public Shared Sub ChangeSaveFilter(ByVal sdlg As SaveFileDialog, ByVal blnXML As Boolean, ByVal blnImage As Boolean, ByVal blnAll As Boolean, ByVal blnAFLO As Boolean, ByVal blnAPRT As Boolean, ByVal blnADFL As Boolean, ByVal blnADPT As Boolean)
            sdlg.Filter = ""
            If blnADFL = True Then
                sdlg.Filter = "ThermoFlo Model files|*.adfl"
            End If

            If blnADPT = True Then
                Dim t As String = ""
                If sdlg.Filter <> "" Then
                    t = t & "|"
                End If
                sdlg.Filter = sdlg.Filter & t & "ThermoFlo Part files|*.adpt"
            End If

            If blnAFLO = True Then
                Dim t As String = ""
                If sdlg.Filter <> "" Then
                    t = t & "|"
                End If
                sdlg.Filter = sdlg.Filter & t & "ThermoFlo Model files|*.aflo"
            End If
            If blnAPRT = True Then
                Dim t As String = ""
                If sdlg.Filter <> "" Then
                    t = t & "|"
                End If
                sdlg.Filter = sdlg.Filter & t & "ThermoFlo Part files|*.aprt"
            End If

            If blnXML = True Then
                Dim t As String = ""
                If sdlg.Filter <> "" Then
                    t = "|"
                End If
                sdlg.Filter = sdlg.Filter & t & "XML files|*.xml"
            End If

            If blnImage = True Then
                Dim t As String = ""
                If sdlg.Filter <> "" Then
                    t = "|"
                End If
                sdlg.Filter = sdlg.Filter & t & "Bitmap files|*.bmp"
            End If

            If blnAll = True Then
                Dim t As String = ""
                If sdlg.Filter <> "" Then
                    t = "|"
                End If
                sdlg.Filter = sdlg.Filter & t & "All files|*.*"
            End If
        End Sub

#Region "Retrieve objects from list"
        ''' <summary>
        ''' Returns the first item whose name matches, ignoring case. Items are read late-bound, so
        ''' every element must expose a name member. Throws ArgumentException when nothing matches,
        ''' so call ObjectExistsInList first when absence is a normal case.
        ''' </summary>
        Public Shared Function getObjectFromList(ByVal name As String, ByVal list As IList) As Object
            For i As Integer = 0 To list.Count - 1
                If name.ToLower = list(i).name.ToLower Then
                    Return list(i)
                End If
            Next

            Throw New ArgumentException(name & " not found")
        End Function

        ''' <summary>
        ''' Typed lookup for user properties, with the same case-insensitive first match and the
        ''' same ArgumentException when the name is missing.
        ''' </summary>
        Public Shared Function getUPropFromList(ByVal name As String, ByVal list As List(Of UserProp)) As ELBEVEL.GlbParts.UserProp
            For i As Integer = 0 To list.Count - 1
                If name.ToLower = list(i).name.ToLower Then
                    Return list(i)
                End If
            Next

            Throw New ArgumentException(name & " not found")
        End Function

        ''' <summary>
        ''' Typed lookup for solver properties. Like the other list lookups it throws rather than
        ''' returning Nothing.
        ''' </summary>
        Public Shared Function getSPropFromList(ByVal name As String, ByVal list As List(Of SolverProp)) As ELBEVEL.GlbParts.SolverProp
            For i As Integer = 0 To list.Count - 1
                If name.ToLower = list(i).name.ToLower Then
                    Return list(i)
                End If
            Next

            Throw New ArgumentException(name & " not found")
        End Function

        ''' <summary>
        ''' Membership test with the same case-insensitive name match that does not throw. Any
        ''' exception during the scan, such as a Nothing name or an item without a name member,
        ''' gives False.
        ''' </summary>
        Public Shared Function ObjectExistsInList(ByVal name As String, ByVal list As IList) As Boolean
            Try
                For i As Integer = 0 To list.Count - 1
                    If name.ToLower = list(i).name.ToLower Then
                        Return True
                    End If
                Next
                Return False
            Catch
                Return False
            End Try
        End Function
#End Region

#Region " Images "
        ''' <summary>
        ''' Opens the file for read access only and decodes it with Image.FromStream; the stream is
        ''' closed before the image is returned.
        ''' </summary>
        Public Shared Function getImageFromFile(ByVal filePath As String) As System.Drawing.Image
            Dim fs As New System.IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
            Dim img As System.Drawing.Image = System.Drawing.Image.FromStream(fs)
            fs.Close()
            Return img
        End Function

        ''' <summary>
        ''' Maps a part type to its embedded default icon. Types without their own entry use
        ''' imgDefault, as FlowBar does.
        ''' </summary>
        Public Shared Function GetDefaultImage(ByVal prtType As GlbParts.PartTypeEnum) As Drawing.Image
            Select Case prtType
                Case GlbParts.PartTypeEnum.FlowBar
                    Return My.Resources.imgDefault
                Case GlbParts.PartTypeEnum.Fluid
                    Return My.Resources.imgFluid
                Case GlbParts.PartTypeEnum.Capacitance
                    Return My.Resources.imgMass
                Case GlbParts.PartTypeEnum.FlowPort
                    Return My.Resources.imgPort
                Case GlbParts.PartTypeEnum.ThermalPort
                    Return My.Resources.imgThermalPort
                Case GlbParts.PartTypeEnum.Resistance
                    Return My.Resources.imgResistance
                Case GlbParts.PartTypeEnum.EndPoint, GlbParts.PartTypeEnum.MidPoint, GlbParts.PartTypeEnum.InletOutletThermo
                    Return My.Resources.imgEndpoint
                Case GlbParts.PartTypeEnum.SetPressureRef
                    Return My.Resources.imgPressure
                Case GlbParts.PartTypeEnum.SetTemperature
                    Return My.Resources.imgTemperature
                Case GlbParts.PartTypeEnum.SetInteralEnergy
                    Return My.Resources.imgInternalEnergy
                Case GlbParts.PartTypeEnum.SetEnthalpy
                    Return My.Resources.imgEnthalpy
                Case GlbParts.PartTypeEnum.SetEntropy
                    Return My.Resources.imgEntropy
                Case GlbParts.PartTypeEnum.SetQuality
                    Return My.Resources.imgQuality
                Case GlbParts.PartTypeEnum.SetMassFlowRate
                    Return My.Resources.imgMassFlowRate
                Case GlbParts.PartTypeEnum.LinkToExternalNode
                    Return My.Resources.imgEFlo
                Case GlbParts.PartTypeEnum.HeatExchanger
                    Return My.Resources.imgHX
                Case Else
                    Return My.Resources.imgDefault
            End Select
        End Function

        ''' <summary>
        ''' Converts an image path to one relative to the images folder. A path that contains that
        ''' folder is cut after it, so with the folder "D:\lib\images\", "D:\lib\images\pump.png"
        ''' gives "pump.png". Any other file is copied into the images folder, overwriting a file of
        ''' the same name, and its bare file name is returned.
        ''' </summary>
        Public Shared Function getLocalImagePath(ByVal filePath As String) As String
            Dim appPath As String = GetImagesPath()
            If filePath.Contains(appPath) Then
                Return filePath.Substring(appPath.Length)
            Else
                Dim imgName As String = getNameFromFileName(filePath, True)
                IO.File.Copy(filePath, appPath & imgName, True)
                Return imgName
            End If
        End Function

        ''' <summary>
        ''' Makes filePath relative to the folder of fileBpath, or to fileBpath itself when
        ''' isFileBaFile is False. Slashes are normalised only for the prefix test. "C:\m\img\a.png"
        ''' against the file "C:\m\model.adfl" gives "img\a.png"; a path outside that folder is
        ''' returned unchanged.
        ''' </summary>
        Public Shared Function getFilePathRelativeToFileB_UNTESTED(ByVal filePath As String, ByVal fileBpath As String, Optional ByVal isFileBaFile As Boolean = True) As String
            Dim relFilePath As String = ""
            Dim fileBFolderPath As String = ""
            If isFileBaFile Then
                fileBFolderPath = getFilePathFromFileName(fileBpath)
            Else
                fileBFolderPath = fileBpath.TrimEnd("/\".ToCharArray())
            End If
            If filePath.Replace("/", "\").StartsWith(fileBFolderPath.Replace("/", "\")) Then
                relFilePath = filePath.Remove(0, fileBFolderPath.Length + 1)
            Else
                relFilePath = filePath
            End If
            Return relFilePath
        End Function

#End Region

#Region "Get PartType"
        ''' <summary>
        ''' Loads a part type from a saved file. The name "CMod" stands for the current model rather
        ''' than a file and is treated as a complex type. A component file gives its type directly,
        ''' a complex file gives a model whose type is taken, and any other kind throws.
        ''' setProperties is then called, and the file's last write time is stored as dateModified.
        ''' </summary>
        Public Shared Function LoadDPTFromFile(ByVal filename As String) As DynaPartType
            Dim dpt As DynaPartType = Nothing
            Dim dct As DynaComponentType = Nothing
            Dim blnModel As Boolean = False

            Dim efs As EnumSerialFileType
            If filename = "CMod" Then
                blnModel = True
                efs = GlbLoadSave.EnumSerialFileType.Complex
            Else
                efs = GlbLoadSave.getSerialFileType(filename)
            End If

            Dim theModel As GlbModel.Model

            Select Case efs
                Case EnumSerialFileType.Component
                    dct = Part.DeserializeDynaComponentType(filename, blnModel)
                    dpt = dct.GetDPT


                Case EnumSerialFileType.Complex
                    blnModel = True
                    If filename = "CMod" Then
                        theModel = CMod
                    Else
                        theModel = Part.DeserializeDynaComponentType(filename, blnModel)
                    End If
                    ' A model without a complex definition gets a new one named after its file
                    ' name without the extension, for example "pump" for "C:\m\pump.adfl".
                    If theModel.complexDefinition Is Nothing Then
                        theModel.complexDefinition = PartTypes.BaseTypeCreator.Create_Complex(getNameFromFileName(theModel.fileName))
                    End If
                    dct = theModel
                    dpt = dct.GetDPT

                Case Else

                    Throw New Exception("Unable to load file < " & filename & " >. Invalid XML format.")
            End Select

            dpt.setProperties()
            Dim fi As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(filename)
            dpt.dateModified = fi.LastWriteTime

            Return dpt
        End Function

#End Region

#Region " Get/Set Prop Values "
        ''' <summary>
        ''' Reads the user property that a form control is bound to, using the control's attribute
        ''' name.
        ''' </summary>
        Public Shared Function getPropVal(ByRef prt As Part, ByRef pctl As GlbForms.PartControl) As String

            Return getPropVal(prt, pctl.partAttribute)
        End Function

        ''' <summary>
        ''' Returns a user property's stored value, optionally followed by a space and its unit, as
        ''' in "300 K". Throws ArgumentException through getUPropFromList when the part has no
        ''' property of that name.
        ''' </summary>
        Public Shared Function getPropVal(ByRef prt As Part, ByRef attr_name As String, Optional ByVal includeUnitLabel As Boolean = False) As String
            Dim up As UserProp = Util.getUPropFromList(attr_name, prt.userProps)
            If includeUnitLabel AndAlso up.unitUsed IsNot Nothing Then
                Return up.value & " " & up.unitUsed.ToString
            Else
                Return up.value
            End If

        End Function

        ''' <summary>
        ''' Evaluates a solver property expression of the part's type with blnOfSprop True, so
        ''' user-property names in it resolve to the part's own values. A new list starts the error
        ''' trail.
        ''' </summary>
        Public Shared Function getSlvPropVal(ByRef prt As Part, ByRef attr_name As String) As String
            Dim sp As SolverProp = getSPropFromList(attr_name, prt.DP_Type.solverProps)
            If sp Is Nothing Then
                Return ""
            Else
                Return EvaluateExpression(sp.expression, prt, True, New List(Of String))
            End If

        End Function


        ''' <summary>
        ''' Copies a form control's state into the matching user property. The check box of a text
        ''' or combo control sets isSet first, because an optional unchecked control stores
        ''' uncheckedValue instead of the typed text. Text boxes bound to a unit-bearing property go
        ''' through prtProp so the unit is applied. All other controls store the raw control value.
        ''' </summary>
        Public Shared Sub setPropVal(ByRef prt As Part, ByRef pctl As GlbForms.PartControl)
            If pctl.controlType = GlbForms.ControlType.TextBox Then
                pctl.isSet = pctl.adText.chk.Checked
            ElseIf pctl.controlType = GlbForms.ControlType.ComboBox Then
                pctl.isSet = pctl.adDrop.chk.Checked
            End If

            Dim up As UserProp = getUPropOfPctl(pctl, prt.userProps)
            If up.prtProp IsNot Nothing AndAlso Not TypeOf up.prtProp Is prpUnitless AndAlso pctl.controlType = GlbForms.ControlType.TextBox Then
                Dim unt As GlbUnit.Unit = DirectCast(pctl.cboUnit.SelectedItem, GlbUnit.Unit)
                If unt Is Nothing Then
                    up.prtProp.setUnit(Nothing)
                Else
                    up.prtProp.setUnit(unt)
                End If

                If pctl.isOptional = False OrElse pctl.isSet Then
                    up.prtProp.value = pctl.value
                Else
                    up.prtProp.value = pctl.uncheckedValue
                End If
                ' The value and unit held by prtProp after the assignment are copied back, so the
                ' user property matches what prtProp stored.
                up.value = up.prtProp.value
                up.unitUsed = up.prtProp.getUnit
            Else
                up.value = pctl.value
            End If

        End Sub

        ''' <summary>
        ''' Sets a property named attr_name on the part's type object by late binding. If that
        ''' assignment throws, the property is read as a clsPartProperty and its value member is set
        ''' instead.
        ''' </summary>
        Public Shared Sub setPropVal(ByRef prt As Part, ByRef attr_name As String, ByVal value As String)
            Try
                CallByName(prt.prtType, attr_name, CallType.Set, value)
            Catch ex As Exception
                Dim pp As clsPartProperty = CallByName(prt.prtType, attr_name, CallType.Get)
                CallByName(pp, "value", CallType.Set, value)
            End Try
        End Sub
#End Region

#Region "Get data from part"

        ''' <summary>
        ''' Looks up the stored result for a flow bar through the model's index map, keyed by the
        ''' part's global key. Returns Nothing when no result is recorded for it.
        ''' </summary>
        Public Shared Function getFlowBarResult(ByVal prt As Part) As GlbResults.FlowbarResult
            If CMod.results.fbMdlInpAssocs.ContainsKey(prt.GlobalKey) Then
                Dim index As Integer = CMod.results.fbMdlInpAssocs.Item(prt.GlobalKey)
                Dim result As GlbResults.FlowbarResult = CMod.results.flowbarResults(index)
                Return result
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Label drawn next to a part, controlled by two appInfo switches. It shows the name only,
        ''' " key" only with a leading space, both as "Pump 3", or an empty string when both
        ''' switches are off.
        ''' </summary>
        Public Shared Function getPartDisplayName(ByVal prt As Part) As String
            Dim strReturn As String = ""
            If GlbApplication.appInfo.isDrawPartKeys OrElse GlbApplication.appInfo.isDrawPartNames Then
                Dim strName As String = ""
                Dim strKey As String
                strKey = ""

                If GlbApplication.appInfo.isDrawPartKeys Then
                    strKey = " " & prt.Key
                End If
                If GlbApplication.appInfo.isDrawPartNames Then
                    strName = getPartName(prt)
                End If
                strReturn = strName & strKey
            End If
            Return strReturn
        End Function

        ''' <summary>
        ''' Chooses the display name. Fluid parts show their Fluid property, and parts that set a
        ''' state quantity show it with its unit, as in "(T = 300 K)". Other parts show their Name
        ''' property. Any failure, such as a missing property, falls back to the type's name, and a
        ''' Nothing part gives an empty string.
        ''' </summary>
        Public Shared Function getPartName(ByVal prt As Part) As String
            Dim strReturn As String = ""
            If prt Is Nothing Then Return strReturn
            Try
                Select Case prt.DP_Type.name.ToLower
                    Case "fluid"
                        strReturn = getPropVal(prt, "Fluid")

                    Case Else
                        Select Case prt.pType
                            Case PartTypeEnum.SetEnthalpy
                                strReturn = "(H = " + getPropVal(prt, "Enthalpy", True) + ")"
                            Case PartTypeEnum.SetEntropy
                                strReturn = "(S = " + getPropVal(prt, "Entropy", True) + ")"
                            Case PartTypeEnum.SetInteralEnergy
                                strReturn = "(u = " + getPropVal(prt, "Internal_Energy", True) + ")"
                            Case PartTypeEnum.SetMassFlowRate
                                strReturn = "(m = " + getPropVal(prt, "Mass_Flow_Rate", True) + ")"
                            Case PartTypeEnum.SetPressureRef
                                strReturn = "(P = " + getPropVal(prt, "Pressure", True) + ")"
                            Case PartTypeEnum.SetQuality
                                strReturn = "(X = " + getPropVal(prt, "Quality", True) + ")"
                            Case PartTypeEnum.SetTemperature
                                strReturn = "(T = " + getPropVal(prt, "Temperature", True) + ")"
                            Case Else
                                strReturn = getPropVal(prt, "Name", False)
                        End Select

                End Select
            Catch ex As Exception
                strReturn = prt.DP_Type.name
            End Try
            Return strReturn
        End Function

        ''' <summary>
        ''' Display name followed by the global key in parentheses, as in "Pump ( 1.4 )".
        ''' EvaluateExpression uses it to show which part an expression belongs to.
        ''' </summary>
        Public Shared Function getPartNameWKey(ByVal prt As Part) As String
            If Not prt Is Nothing Then
                Dim strReturn As String
                strReturn = getPartName(prt)
                strReturn = strReturn + " ( " + prt.GlobalKey + " )"
                Return strReturn
            Else
                Return ""
            End If
        End Function
#End Region

#Region " Set DPT for part where AdFlo objects "
        ''' <summary>
        ''' Returns a part type that can be edited without touching other users of it. A copy is
        ''' made only when toModify is set, a current model exists, and the type is either the
        ''' original for its ID or not unique. A model-backed type is copied as a whole model, any
        ''' other type on its own. The copy is timestamped and registered with the current model,
        ''' and the given part moves to it. Otherwise dpt comes back unchanged.
        ''' </summary>
        Public Shared Function GetDPT(ByVal toModify As Boolean, ByVal dpt As DynaPartType, ByVal dct As DynaComponentType, ByVal prt As Part) As DynaPartType
            Dim dptReturn As DynaPartType = dpt
            If toModify AndAlso CMod IsNot Nothing Then
                If CMod.isDCToriginalOfItsID(dct) OrElse Not dptReturn.isUnique Then 'copy the dct and dpt so you can modify it
                    Dim dctTemp As DynaComponentType = Nothing
                    Dim dptTemp As DynaPartType = Nothing
                    If dct.IsModel Then
                        dctTemp = DirectCast(dct, GlbModel.Model).Copy
                        dptTemp = dctTemp.GetDPT
                    Else
                        dptTemp = dptReturn.Copy
                        dctTemp = dptTemp
                    End If
                    dct = dctTemp
                    dptTemp.dateModified = Now()
                    CMod.TryAddModelComponentType(dctTemp, False)
                    If prt IsNot Nothing Then
                        ' The part's recorded type date is given the same timestamp as the copy so
                        ' the two agree.
                        prt.prtTypeDate = dptTemp.dateModified
                        dpt.parts.Remove(prt)
                        prt.partTypeLink = dctTemp
                        dptTemp.parts.Add(prt)
                    End If
                    Return dptTemp
                End If
            End If
            Return dptReturn
        End Function

        ''' <summary>
        ''' Finds a sub-part by key in the object being edited: the modifying part when one is set,
        ''' otherwise the modifying model.
        ''' </summary>
        Public Shared Function getSubPartOfModifyingObject(ByVal prtKey As String) As Part
            If ModifyingPart Is Nothing Then
                Return ModifyingModel.getPart(prtKey)
            Else
                Return ModifyingPart.getPart(prtKey)
            End If
        End Function
#End Region

#Region "Cbo Unit from UProp"
        ''' <summary>
        ''' Fills a unit combo for a user property with its current unit first and the property's
        ''' other units after it. Unitless properties and values that are not part properties leave
        ''' the combo untouched. Any exception is swallowed.
        ''' </summary>
        Public Shared Sub setCboUnitFromUprop(ByVal uprop As UserProp, ByRef cbo As ComboBox)
            Dim obj As Object = uprop.prtProp
            If TypeOf obj Is clsPartProperty Then
                Try
                    If Not TypeOf obj Is prpUnitless Then
                        Dim prp As clsPartProperty = DirectCast(obj, clsPartProperty)
                        Dim lstUnits As List(Of GlbUnit.Unit) = prp.Units()
                        setCboUnitFromUnitAndUnitList(cbo, uprop.unitUsed, lstUnits)
                    End If
                Catch ex As Exception

                End Try
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the combo with unt first, then every unit of lst except one with the same name.
        ''' It then selects unt, or the first item when unt is not among them. When lst is Nothing
        ''' the method returns after adding unt, without selecting anything.
        ''' </summary>
        Public Shared Sub setCboUnitFromUnitAndUnitList(ByRef cbo As ComboBox, ByVal unt As GlbUnit.Unit, ByVal lst As List(Of GlbUnit.Unit))
            cbo.Items.Clear()
            If unt IsNot Nothing Then cbo.Items.Add(unt)
            If lst Is Nothing Then Exit Sub
            For Each unt_ As GlbUnit.Unit In lst
                If unt Is Nothing OrElse unt_.name <> unt.name Then cbo.Items.Add(unt_)
            Next
            cbo.SelectedItem = unt
            If cbo.SelectedIndex < 0 Then cbo.SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' Lists every unit of a unit type in the combo. "[unitless]" in any case, or an empty
        ''' type, leaves the combo empty; getLstUnits is still called for them first.
        ''' </summary>
        Public Shared Sub setCboUnitFromUnitType(ByVal unitType As String, ByRef cbo As ComboBox)
            Dim lstUnits As List(Of GlbUnit.Unit) = Nothing
            lstUnits = GlbUnit.Unit.getLstUnits(unitType)

            cbo.Items.Clear()

            If unitType.ToLower <> "[unitless]" AndAlso unitType.ToLower <> "" Then
                For Each unit As GlbUnit.Unit In lstUnits
                    cbo.Items.Add(unit)
                Next
            End If

        End Sub
#End Region

#Region " Get Part_Control from a list "

        ''' <summary>
        ''' Returns the first control bound to strAttr by exact, case-sensitive match, or Nothing.
        ''' Unlike the list lookups above, it does not throw.
        ''' </summary>
        Public Shared Function getPCTLbyAttr(ByVal lstPCtls As List(Of GlbForms.PartControl), ByVal strAttr As String) As GlbForms.PartControl
            For Each pctl As GlbForms.PartControl In lstPCtls
                If pctl.partAttribute = strAttr Then
                    Return pctl
                End If
            Next
            Return Nothing
        End Function
#End Region

#Region " Get UPropOfPctl "
        ''' <summary>
        ''' Finds the user property that a control edits. Throws ArgumentException through
        ''' getUPropFromList when none matches.
        ''' </summary>
        Public Shared Function getUPropOfPctl(ByVal pctl As GlbForms.PartControl, ByVal uprops As List(Of GlbParts.UserProp)) As UserProp
            Dim uprop As UserProp = getUPropFromList(pctl.partAttribute, uprops)
            Return (uprop)
        End Function
#End Region

#Region " Get UnecessaryUPropNPctl "
        ''' <summary>
        ''' Decides whether a solver property's user property and form control can be removed. That
        ''' applies when the old expression is not a number, so it names a user property, and the
        ''' new value is a number. The first control bound to that name is offered, with a Yes/No
        ''' prompt when blnMsgBox is set. On Yes, or with no prompt, the control and the same-named
        ''' user property come back through the ByRef arguments and True is returned.
        ''' </summary>
        Public Shared Function getUnecessaryUpropNpctl(ByVal expression As String, ByVal newSpropVal As String, ByVal dpt As DynaPartType, ByRef del_pctl As GlbForms.PartControl, ByRef del_uprop As UserProp, ByVal blnMsgBox As Boolean) As Boolean
            If Not IsNumber(expression) Then
                If IsNumber(newSpropVal) Then
                    del_pctl = Nothing
                    del_uprop = Nothing
                    Dim blnPctlMatched As Boolean = False
                    For Each pctl As GlbForms.PartControl In dpt.adsimForm.partControls
                        If pctl.partAttribute = expression Then
                            If Not blnMsgBox OrElse MsgBox("Would you like to remove the associated user property and form control?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                del_uprop = getUPropFromList(expression, dpt.userProps)
                                del_pctl = pctl
                                Return True
                            End If
                        End If
                    Next
                    Return blnPctlMatched
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Resets a solver property to the constant "0". The literal "1" is passed as the new value
        ''' only to pass the numeric test, so the user property and control the old expression named
        ''' are removed without asking before the expression is overwritten.
        ''' </summary>
        Public Shared Sub TryRemoveUPropPCtl(ByVal SpropName_ As String, ByVal dpt As DynaPartType)
            Dim sprop As GlbParts.SolverProp = getSPropFromList(SpropName_, dpt.solverProps)
            Dim del_pctl As GlbForms.PartControl = Nothing
            Dim del_uprop As GlbParts.UserProp = Nothing
            Dim blnFound As Boolean = getUnecessaryUpropNpctl(sprop.expression, "1", dpt, del_pctl, del_uprop, False)
            If blnFound Then
                dpt.adsimForm.partControls.Remove(del_pctl)
                dpt.removeUProp(del_uprop)
            End If
            sprop.expression = "0"

        End Sub

#End Region

#Region "UNIT"
        ''' <summary>
        ''' Converts a part property to SI as value * conversionMult + conversionConst; with no unit
        ''' the value is returned unchanged. Example: value 2 with multiplier 0.5 and constant 3
        ''' gives 4.
        ''' </summary>
        Public Shared Function Get_SI_Value(ByRef prp As clsPartProperty) As Single
            Dim mult As Single = 1.0F
            Dim cont As Single = 0.0F
            Dim u As GlbUnit.Unit = prp.getUnit
            Dim val As Single = ConvertStringToSingle(prp.value)
            If u IsNot Nothing Then
                mult = u.conversionMult
                cont = u.conversionConst

            End If
            Return val * mult + cont
        End Function

        ''' <summary>
        ''' Same linear conversion in Double precision. A Nothing unit means factor 1 and offset 0.
        ''' </summary>
        Public Shared Function Get_SI_Value(ByRef val As Double, ByVal unt As GlbUnit.Unit) As Double
            Dim mult As Double = 1.0F
            Dim cont As Double = 0.0F
            If unt IsNot Nothing Then
                mult = unt.conversionMult
                cont = unt.conversionConst

            End If
            Return val * mult + cont
        End Function

        ''' <summary>
        ''' Single-precision form of the same conversion.
        ''' </summary>
        Public Shared Function Get_SI_Value(ByRef val As Single, ByVal unt As GlbUnit.Unit) As Single
            Dim mult As Single = 1.0F
            Dim cont As Single = 0.0F
            If unt IsNot Nothing Then
                mult = unt.conversionMult
                cont = unt.conversionConst

            End If
            Return val * mult + cont
        End Function

        ''' <summary>
        ''' Text form of the SI conversion. A numeric string is converted and returned as text. A
        ''' symbolic value becomes an expression: "x" with multiplier 0.5 and constant 3 gives
        ''' "(x)*0.5+3", and with constant 0 it gives "(x)*0.5". With factor 1 and no offset, or
        ''' with no unit, the value is returned as it is.
        ''' </summary>
        Public Shared Function Get_SI_Value(ByRef val As String, ByVal unt As GlbUnit.Unit) As String
            Dim mult As Single = 1.0F
            Dim cont As Single = 0.0F
            If unt IsNot Nothing Then
                mult = unt.conversionMult
                cont = unt.conversionConst

            End If
            Dim dVal As Single
            Dim num As Single

            If IsNumber(val) Then
                num = ConvertStringToSingle(val)
                dVal = num * mult + cont
                Return dVal
            Else
                Dim strCont As String = ""
                If cont <> 0.0F Then
                    strCont = "+" & cont
                ElseIf mult = 1.0F Then
                    Return val
                End If
                Return "(" & val & ")*" & unt.conversionMult & strCont
            End If
        End Function

        ''' <summary>
        ''' Inverse of Get_SI_Value: (val - conversionConst) / conversionMult. Example: 4 with
        ''' multiplier 0.5 and constant 3 gives 2. A Nothing unit returns val unchanged.
        ''' </summary>
        Public Shared Function Get_Value_From_SI(ByVal val As Single, ByVal unt As GlbUnit.Unit) As Single
            Dim mult As Single = 1.0F
            Dim cont As Single = 0.0F
            If unt IsNot Nothing Then
                mult = unt.conversionMult
                cont = unt.conversionConst

            End If

            Return (val - cont) / mult
        End Function

        ''' <summary>
        ''' Text form of the inverse conversion. Numbers are converted. Symbolic values become
        ''' "((x)-3) / 0.5" when there is an offset, "(x)/0.5" when there is only a factor, and stay
        ''' as they are with factor 1 and no offset.
        ''' </summary>
        Public Shared Function Get_Value_From_SI(ByVal val As String, ByVal unt As GlbUnit.Unit) As String
            Dim mult As Single = 1.0F
            Dim cont As Single = 0.0F
            If unt IsNot Nothing Then
                mult = unt.conversionMult
                cont = unt.conversionConst
            End If


            Dim dVal As Single
            If IsNumber(val) Then
                dVal = ConvertStringToSingle(val)
                Dim result As Single = (dVal - cont) / mult
                Return result
            Else
                Dim strCont As String = ""
                If cont <> 0.0F Then
                    strCont = "-" & cont
                    Return "((" & val & ")" & strCont & ") / " & mult
                ElseIf mult = 1.0F Then
                    Return val
                Else
                    Return "(" & val & ")/" & mult
                End If
            End If
        End Function

        ''' <summary>
        ''' Normalises number text before parsing. "-.5" becomes "-0.5", ".5" becomes "0.5", and
        ''' every '+' is removed, so "1e+5" becomes "1e5" and "+3" becomes "3". IsNumber,
        ''' ConvertStringToSingle and ConvertStringToDouble all go through it, so they accept the
        ''' same forms.
        ''' </summary>
        Private Shared Function ConditionNumberForForeignMachines(ByVal num As String) As String
            If num.StartsWith("-.") Then
                num = num.Insert(1, "0")
            ElseIf num.StartsWith(".") Then
                num = "0" & num
            End If
            num = num.Replace("+", "")
            Return num
        End Function

        ''' <summary>
        ''' True when the normalised text passes VB's IsNumeric. The evaluator uses it to decide
        ''' whether a sub-result is numeric or must stay symbolic.
        ''' </summary>
        Public Shared Function IsNumber(ByVal num As String) As Boolean
            num = ConditionNumberForForeignMachines(num)
            Return IsNumeric(num)
        End Function

        ''' <summary>
        ''' Parses normalised text with CType, which throws InvalidCastException on text that
        ''' IsNumber rejects; test with IsNumber first.
        ''' </summary>
        Public Shared Function ConvertStringToSingle(ByVal str As String) As Single
            str = ConditionNumberForForeignMachines(str)
            Return CType(str, Single)
        End Function

        Public Shared Function ConvertStringToDouble(ByVal str As String) As Double
            str = ConditionNumberForForeignMachines(str)
            Return CType(str, Double)
        End Function

        ''' <summary>
        ''' Converts a value in place from oldUnit to newUnit through SI: first into SI with
        ''' oldUnit, then out with newUnit. Symbolic strings come out as nested expressions.
        ''' Example: 1500 in a unit with multiplier 0.001, converted to a unit with multiplier 1,
        ''' gives 1.5.
        ''' </summary>
        Public Shared Sub Convert_Value_From_Unit_AtoB(ByRef val As String, ByVal oldUnit As GlbUnit.Unit, ByVal newUnit As GlbUnit.Unit)
            val = Get_SI_Value(val, oldUnit)
            val = util.Get_Value_From_SI(val, newUnit)
        End Sub

        ''' <summary>
        ''' Single-precision form of the in-place unit change.
        ''' </summary>
        Public Shared Sub Convert_Value_From_Unit_AtoB(ByRef val As Single, ByVal oldUnit As GlbUnit.Unit, ByVal newUnit As GlbUnit.Unit)
            val = Get_SI_Value(val, oldUnit)
            val = util.Get_Value_From_SI(val, newUnit)
        End Sub


#Region " Cleans Display "
        ''' <summary>
        ''' Formats a numeric string for display. Non-zero magnitudes below 0.0001 are shown in
        ''' scientific form with five decimals, so 0.00002 appears as "2.00000e-05". Zero, larger
        ''' magnitudes and non-numeric text are returned exactly as given.
        ''' </summary>
        Public Shared Function CleanDisplay(ByVal val As String) As String
            Dim result As Single
            If Util.IsNumber(val) Then
                result = util.ConvertStringToSingle(val)

                If result > 0.0 Then
                    If result < 0.0001 Then 'Sci
                        Return Format(result, "#.00000e+00")
                    Else
                        Return val
                    End If
                ElseIf result < 0.0 Then
                    If result > -0.0001 Then 'Sci
                        Return Format(result, "#.00000e+00")
                    Else
                        Return val
                    End If
                Else
                    Return val
                End If
            End If
            Return val
        End Function
#End Region
#End Region


#Region " Solver Variables "
        ''' <summary>
        ''' True for the four-letter solver variable codes the code recognises;
        ''' ReplaceSlvVarKeywGlbKey tests pieces with it. Matching is case-sensitive.
        ''' </summary>
        Public Shared Function isSlvVarType(ByVal type_ As String) As Boolean
            Select Case type_
                Case "TMPF", "TMPS", "VELY", "PRAN", "PRES", "REYN", "TIME", "FLOW", "DENS", "SPHP", "SPHV", _
                    "COND", "VISC", "BETA", "FLOM", "FLOV", "ITER"
                    Return True
            End Select
            Return False
        End Function
#End Region

#Region "Expressions"
        ''' <summary>
        ''' Returns the parent's global key, which is the text before the last '.', so "1.4.7" gives
        ''' "1.4". A key with no '.' is top level and gives "".
        ''' </summary>
        Public Shared Function GetParentKeyFromKey(ByVal glbKey As String) As String
            Dim parKey As String = ""
            If Not glbKey.Contains(".") Then
                Return ""
            End If
            Dim spot As Integer = glbKey.LastIndexOf(".")
            parKey = glbKey.Substring(0, spot)
            Return parKey
        End Function

        ''' <summary>
        ''' Returns the part's own key, which is the text after the last '.', so "1.4.7" gives "7".
        ''' A key with no '.' is returned as it is.
        ''' </summary>
        Public Shared Function GetLocalKeyFromKey(ByVal glbKey As String) As String
            Dim strReturn As String = ""
            If Not glbKey.Contains(".") Then
                Return glbKey
            End If
            Dim spot As Integer = glbKey.LastIndexOf(".")
            strReturn = glbKey.Substring(spot + 1, glbKey.Length - spot - 1)
            Return strReturn
        End Function

        ''' <summary>
        ''' Rewrites solver variable references in exp (ByRef) so that part keys become global. exp
        ''' is split on '$', and a piece ending in a solver code other than TIME or ITER marks the
        ''' next piece as a part key. That key is prefixed with prtParentGlbKey and '.', except
        ''' "#ME", which is replaced by prtGlbKey when one is given. Example: "2*TMPF$3" with parent
        ''' "5" becomes "2*TMPF$5.3". The whole piece after '$' is treated as the key.
        ''' </summary>
        Public Shared Sub ReplaceSlvVarKeywGlbKey(ByRef exp As String, ByVal prtParentGlbKey As String, Optional ByVal prtGlbKey As String = "")
            Dim strReturn As String = ""
            Dim strs As String() = exp.Split("$")
            Dim blnSvar_ As Boolean = False
            For i As Integer = 0 To strs.Length - 1
                Dim blnIsSvar As Boolean = False
                If strs(i).Length >= 4 Then
                    Dim sv As String = strs(i).Substring(strs(i).Length - 4, 4)
                    If isSlvVarType(sv) Then
                        If sv <> "TIME" AndAlso sv <> "ITER" Then
                            blnIsSvar = True
                        End If
                    End If
                End If
                If blnIsSvar Then
                    blnSvar_ = True
                    strReturn &= strs(i)
                ElseIf blnSvar_ Then
                    Select Case strs(i)
                        Case "#ME"
                            If prtGlbKey = "" Then
                                strReturn &= strs(i)
                            Else
                                strReturn &= prtGlbKey
                            End If
                        Case Else
                            Dim substr As String = strs(i)
                            If prtParentGlbKey <> "" Then
                                substr = prtParentGlbKey & "." & strs(i)
                            End If
                            strReturn &= substr

                    End Select
                    blnSvar_ = False
                Else
                    strReturn &= strs(i)
                End If
                ' Rejoins the pieces with the '$' that Split removed. The last piece gets none, so
                ' no trailing '$' is added.
                If i <> strs.Length - 1 Then
                    strReturn &= "$"
                End If
            Next
            exp = strReturn
        End Sub

#End Region

#Region " Evaluate expression "

        ''' <summary>
        ''' Rebuilds the global name table and resets the carried evaluation state. pi is added
        ''' first. When the current model has load cases, each global expression then takes its
        ''' value from the first load case. A repeated name gives a warning and keeps the first
        ''' value. Ambient (in SI), Gravity and PressureRef come from the model variables only when
        ''' no global expression already uses those names, so an expression of the same name wins.
        ''' EvaluateExpression reads this table.
        ''' </summary>
        Public Sub SetPrimitives()
            Inst().m_UProps = Nothing
            Inst().m_DefaultUnitToConvertTo = Nothing
            If Inst().m_Primitives Is Nothing Then
                Inst().m_Primitives = New Hashtable()
            End If
            Dim primitives As Hashtable = Inst().m_Primitives
            primitives.Clear()
            primitives.Add("pi", Math.PI)

            If CMod.loadCases.Count > 0 Then
                Dim lc As GlbVariation.LoadCase = CMod.loadCases(0)
                ' index walks the load case values in step with expressionInfos, so the Nth
                ' expression takes the Nth value. A duplicate still advances index, so later names
                ' stay aligned.
                Dim index As Integer = 0
                For Each ei As GlbVariation.ExpressionInfo In CMod.expressionInfos
                    If primitives.ContainsKey(ei.name) Then
                        PrintWarn("Multiple definitions of global expression < " & ei.name & " >", MsgBoxStyle.Exclamation)
                    Else
                        primitives.Add(ei.name, lc.values(index))
                    End If
                    index += 1
                Next
            End If

            If Not primitives.ContainsKey("Ambient") Then
                Dim ambient As Double = CMod.modelVariables.getAmbientSI()
                primitives.Add("Ambient", ambient)
            End If
            If Not primitives.ContainsKey("Gravity") Then
                primitives.Add("Gravity", CMod.modelVariables.Gravity)
            End If
            If Not primitives.ContainsKey("PressureRef") Then
                primitives.Add("PressureRef", CMod.modelVariables.PressureRef)
            End If
        End Sub

        ''' <summary>
        ''' Formats the evaluation trail for error messages with the newest entry first: ["A", "B",
        ''' "C"] gives "C &lt;- ", "B &lt;- " and "A" on three lines. It needs at least one entry,
        ''' and EvaluateExpression always adds one before calling it.
        ''' </summary>
        Public Shared Function getRefStrFromStackList(ByVal lstStack As List(Of String)) As String
            Dim strReturn As String = ""
            For i As Integer = lstStack.Count - 1 To 1 Step -1
                strReturn = strReturn & lstStack(i) & " <- " & vbCrLf
            Next
            strReturn &= lstStack(0)
            Return strReturn
        End Function

        ''' <summary>
        ''' Recursive evaluator. After spaces are removed, the loosest-binding operator outside
        ''' parentheses and quotes is found, both sides are evaluated recursively, and the results
        ''' are combined. Numeric results come back as text. If either side stays symbolic, the
        ''' result is rebuilt as text, so "x+2*3" with unknown x gives "(x)+6". Without an operator
        ''' it tries an enclosing pair of parentheses, a leading sign, a one-argument function, and
        ''' finally names through EvaluateExpressionNonNumeric.
        ''' </summary>
        Public Shared Function EvaluateExpression(ByVal expression As String, ByVal prt As Part, ByVal blnOfSprop As Boolean, ByVal lstStackStrings As List(Of String)) As String
            Dim strprt As String = ""
            ' Every call, recursive ones included, appends to the shared trail, so an error
            ' message shows the path from the outer expression down to the failing piece.
            If prt IsNot Nothing Then strprt = "Part " & getPartNameWKey(prt) & " - "
            lstStackStrings.Add(strprt & expression)
            If Inst().m_Primitives Is Nothing Then Inst().m_Primitives = New Hashtable()

            ' First remove all blanks.
            Dim exp As String = expression.Replace(" ", "")

            ' Find the outermost operation.
            Dim expr_len As Integer = Len(exp)
            ' Empty input, or input made only of spaces, evaluates to an empty string. A plain
            ' number is returned unchanged as text.
            If expr_len = 0 Then Return ""
            If IsNumber(expression) Then Return expression
            Dim inside_parens As Integer = 0
            Dim i As Integer
            Dim c As String
            ' Starts True so that a sign at the very start, or right after another operator, is
            ' not taken as a binary operator. In "-3*2" the '-' is skipped and '*' splits the text
            ' into "-3" and "2", giving -6.
            Dim last_expression_was_operator As Boolean = True
            Dim op_posn As Integer = -1
            Dim cur_precendence As Precedence = Precedence.None
            For i = 0 To expr_len - 1
                ' Get this character.
                c = exp.Substring(i, 1)

                'Operator symbols in quotes are not used to parse expressions
                If c = Util.QUOTE_DBL Then 'if character is a double quote
                    ' A quoted run is jumped over so operators inside quotes are ignored. If the
                    ' closing quote is the last character, the scan ends there.
                    i = exp.IndexOf(Util.QUOTE_DBL, i + 1) 'set index to index of the next double quote
                    If exp.Length < i + 2 Then Exit For
                    c = exp.Substring(i + 1, 1) 'set c to the next character and continue
                End If

                Dim current_is_operator As Boolean = False
                If c = " " Then
                    ' Do nothing.
                ElseIf c = "(" OrElse c = "[" Then
                    ' Square brackets count as parentheses, so unit suffixes and table arguments
                    ' such as "T#tab[x+1]" are not split at the operators inside them.
                    inside_parens = inside_parens + 1
                    current_is_operator = True
                ElseIf c = ")" OrElse c = "]" Then
                    inside_parens = inside_parens - 1
                    current_is_operator = False
                    ' A closing parenthesis with no open partner is reported at once, together
                    ' with the evaluation trail.
                    If inside_parens < 0 Then
                        Dim str As String = getRefStrFromStackList(lstStackStrings)
                        Throw New FormatException("Too many close parentheses in '" & expression & "'" & vbCrLf & str)
                    End If
                ElseIf inside_parens = 0 Then
                    Select Case c
                        Case "^", "*", "/", "\", "%", "+", "-", "<", ">", "=", "&"
                            current_is_operator = True

                            ' Each candidate replaces the current choice when it binds as loosely
                            ' or more loosely. Among equals the rightmost operator therefore wins
                            ' and evaluation is left-associative: "8-3-2" splits into "8-3" and
                            ' "2", giving 3, and "2^3^2" gives 64.
                            Select Case c
                                Case "^"
                                    If cur_precendence >= Precedence.Power Then
                                        cur_precendence = Precedence.Power
                                        op_posn = i
                                    End If
                                Case "*", "/"
                                    If cur_precendence >= Precedence.Times Then
                                        cur_precendence = Precedence.Times
                                        op_posn = i
                                    End If
                                Case "\"
                                    If cur_precendence >= Precedence.IntDiv Then
                                        cur_precendence = Precedence.IntDiv
                                        op_posn = i
                                    End If
                                Case "%"
                                    If cur_precendence >= Precedence.Modulus Then
                                        cur_precendence = Precedence.Modulus
                                        op_posn = i
                                    End If
                                ' A '+' or '-' directly after an 'e' that follows a non-letter is
                                ' an exponent sign, not a split point, so in "1e-5+2" only the '+'
                                ' is taken. Otherwise the sign is binary only when the previous
                                ' character was not an operator.
                                Case "+", "-"
                                    Dim blnIsEPM As Boolean = False
                                    If i > 0 Then
                                        ' Let's see if this is an exponent +-
                                        If Char.ToLower(exp.Chars(i - 1)) = "e" AndAlso i > 1 Then
                                            ' This could be an exponent.
                                            If Not Char.IsLetter(exp.Chars(i - 2)) Then
                                                blnIsEPM = True
                                            End If
                                        End If
                                    End If
                                    If Not blnIsEPM Then
                                        If Not last_expression_was_operator And cur_precendence >= Precedence.Plus Then
                                            cur_precendence = Precedence.Plus
                                            op_posn = i
                                        End If
                                    End If
                                ' Comparisons share the Plus level and follow the same
                                ' rightmost-wins rule, so in "a<b+1" the '+' is the split point.
                                Case ">", "<", "="

                                    If Not last_expression_was_operator AndAlso cur_precendence >= Precedence.Plus Then
                                        cur_precendence = Precedence.Plus
                                        op_posn = i
                                    End If
                                Case "&"
                                    If cur_precendence >= Precedence.Concat Then
                                        cur_precendence = Precedence.Concat
                                        op_posn = i
                                    End If
                            End Select
                    End Select
                End If

                last_expression_was_operator = current_is_operator
            Next i
            ' Any parenthesis still open after the scan is reported with the trail.
            If inside_parens <> 0 Then
                Dim str As String = getRefStrFromStackList(lstStackStrings)
                Throw New FormatException("Missing close parenthesis in '" & expression & "'" & vbCrLf & str)
            End If

            ' If we found an operator, evaluate the
            ' suboperations recursively and return the result.
            If cur_precendence < Precedence.None Then
                ' The operator character itself is excluded from both sides.
                Dim lhs As String = exp.Substring(0, op_posn)
                Dim rhs As String = exp.Substring(op_posn + 1)
                ' Calculate.

                ' Recursively evaluate the operands.
                Dim dLhs_ As String = EvaluateExpression(lhs, prt, blnOfSprop, lstStackStrings)
                Dim dRhs_ As String = EvaluateExpression(rhs, prt, blnOfSprop, lstStackStrings)

                Dim op As String = exp.Substring(op_posn, 1)

                Dim blnIsNumLhs As Boolean = IsNumber(dLhs_)
                Dim blnIsNumRhs As Boolean = IsNumber(dRhs_)

                ' If either side is symbolic, '&' joins the two texts. Any other operator rebuilds
                ' the expression with each symbolic side wrapped in parentheses, so its grouping
                ' survives later evaluation.
                If blnIsNumLhs = False OrElse blnIsNumRhs = False Then
                    If op = "&" Then
                        Return dLhs_ & dRhs_
                    Else
                        If Not blnIsNumLhs Then
                            dLhs_ = "(" & dLhs_ & ")"
                        End If
                        If Not blnIsNumRhs Then
                            dRhs_ = "(" & dRhs_ & ")"
                        End If
                        Return dLhs_ & op & dRhs_
                    End If
                Else
                    ' Perform the operation.
                    Dim dLhs As Single = ConvertStringToSingle(dLhs_)
                    Dim dRhs As Single = ConvertStringToSingle(dRhs_)
                    Select Case op
                        Case "^" : Return Math.Pow(dLhs, dRhs)
                        Case "*" : Return dLhs * dRhs
                        Case "/" : Return dLhs / dRhs
                        Case "\" : Return CLng(dLhs) \ CLng(dRhs)
                        Case "%" : Return dLhs Mod dRhs
                        Case "+" : Return CDbl(dLhs) + CDbl(dRhs)
                        Case "-" : Return dLhs - dRhs
                        Case "<" : Return dLhs < dRhs
                        Case ">" : Return dLhs > dRhs
                        Case "=" : Return (dLhs = dRhs)
                        Case "&" : Return dLhs & dRhs
                    End Select
                End If
            End If

            ' This may be a parenthesized expression.
            If exp.StartsWith("(") And exp.EndsWith(")") Then
                Return EvaluateExpression(exp.Substring(1, expr_len - 2), prt, blnOfSprop, lstStackStrings)
            End If
            ' A leading minus with no top-level operator after it: the rest is evaluated, then
            ' negated when it is numeric, or prefixed with '-' when it is symbolic.
            If exp.StartsWith("-") Then
                Dim str As String = EvaluateExpression(exp.Substring(1), prt, blnOfSprop, lstStackStrings)
                If IsNumber(str) Then
                    Return -(ConvertStringToSingle(str))
                Else
                    Return "-" & str
                End If
            End If

            If exp.StartsWith("+") Then
                Return EvaluateExpression(exp.Substring(1), prt, blnOfSprop, lstStackStrings)
            End If


            ' There are no operators outside of inner parentheses.
            ' If this expression contains an open parenthesis,
            ' separate into to the function name and the
            ' expression in parentheses.
            If expr_len > 5 And exp.EndsWith(")") Then
                Dim paren_posn As Integer = exp.IndexOf("(")
                ' If there is a parenthesis, this is a function call.
                If paren_posn > 0 Then
                    ' It's a function.
                    Dim lhs As String = exp.Substring(0, paren_posn)
                    Dim rhs As String = exp.Substring(paren_posn + 1, expr_len - paren_posn - 2)
                    Dim str As String = EvaluateExpression(rhs, prt, blnOfSprop, lstStackStrings)
                    If Not IsNumber(str) Then
                        Return lhs & "(" & str & ")"
                    End If
                    Dim dParam As Single = ConvertStringToSingle(str)

                    ' Call the function.
                    Dim str_ As String = ""
                    Select Case lhs.ToLower
                        Case "sin" : str_ = Math.Sin(dParam)
                        Case "cos" : str_ = Math.Cos(dParam)
                        Case "tan" : str_ = Math.Tan(dParam)
                        Case "sqrt" : str_ = Math.Sqrt(dParam)
                        Case "ln" : str_ = Math.Log(dParam)
                        Case "log" : str_ = Math.Log10(dParam)
                        Case "exp" : str_ = Math.Exp(dParam)
                        Case "abs" : str_ = Math.Abs(dParam)
                    End Select
                    ' A result of Infinity or NaN, such as NaN from sqrt(-1), is raised as an
                    ' exception with the trail instead of being returned.
                    If str_ = "Infinity" OrElse str_ = "NaN" Then
                        Throw New Exception("Unable to evaluate expression < " & expression & " > " & getRefStrFromStackList(lstStackStrings))
                    End If
                    Return str_
                End If
            End If

            ' This is not a number.
            Return EvaluateExpressionNonNumeric(exp, prt, blnOfSprop, lstStackStrings)
        End Function

        ''' <summary>
        ''' Resolves text with no top-level operator that is not a number. Checks run in this order:
        ''' table lookups written T#name[arg]; anything holding '$', returned unchanged; global
        ''' expressions; user properties of the part itself for a solver expression, or of the
        ''' parent part for a part inside another part, with an optional unit suffix such as
        ''' "Length[mm]"; then Ambient, Gravity, PressureRef and PI. Anything not found stays
        ''' symbolic.
        ''' </summary>
        Public Shared Function EvaluateExpressionNonNumeric(ByVal expr As String, ByVal prt As Part, ByVal blnOfSprop As Boolean, ByVal lstStackStrings As List(Of String)) As String
            Dim expr_len As Integer = Len(expr)

            'table value need to be substituted for non numeric type will return as is
            If expr.StartsWith("T#") Then
                Dim index1 As Integer = expr.IndexOf("["c)
                Dim index2 As Integer = expr.LastIndexOf("]"c)
                Dim tableName As String = expr.Substring(2, index1 - 2)
                Dim strVariableOrValue As String = expr.Substring(index1 + 1, index2 - index1 - 1)

                Dim strValue As String = EvaluateExpression(strVariableOrValue, prt, blnOfSprop, lstStackStrings)
                Dim dVal As Single
                Try
                    If IsNumber(strValue) Then
                        dVal = ConvertStringToSingle(strValue)

                        Dim table As GlbVariation.Table = Nothing
                        Dim lstTables As List(Of GlbVariation.Table) = Nothing
                        If prt Is Nothing Then
                            lstTables = CMod.tables
                        ElseIf blnOfSprop Then
                            lstTables = prt.DP_Type.tables
                        ElseIf prt.ParentModel IsNot Nothing Then
                            lstTables = prt.ParentModel.tables
                        Else
                            lstTables = CMod.tables
                        End If
                        If lstTables IsNot Nothing Then
                            If ObjectExistsInList(tableName, lstTables) Then
                                table = DirectCast(getObjectFromList(tableName, lstTables), GlbVariation.Table)
                                If table IsNot Nothing Then
                                    Dim strResult As String
                                    strResult = table.Evaluate(dVal)
                                    If strResult <> "" Then
                                        Dim value As String = EvaluateExpression(strResult, prt, blnOfSprop, lstStackStrings)
                                        Return value
                                    End If
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
                Return "T#" & tableName & "[" & strValue & "]"
            End If

            If expr.Contains("$") Then Return expr
            Dim blnGC As Boolean = False
            ' blnGC is True for a part that sits inside another part of a model. Its names are
            ' resolved against the parent part's user properties instead of the global
            ' expressions.
            If prt IsNot Nothing AndAlso prt.ParentModel IsNot Nothing AndAlso prt.parentPart IsNot Nothing Then
                blnGC = True
            End If
            Dim ei As ExpressionInfo = CMod.TryGetExpInfo(expr)
            ' If the expression is a variable name, get its value.
            If Not blnGC AndAlso CMod IsNot Nothing AndAlso ei IsNot Nothing Then
                If ei.expType = ExpressionInfo.ExpressionType.Basic Then
                    If Inst().m_Primitives.ContainsKey(expr) Then
                        Dim val_ As String = Inst().m_Primitives(expr)
                        Return EvaluateExpression(val_, prt, False, lstStackStrings)
                    End If
                Else
                    'glb Exp returned. No SI
                    Return expr
                End If
            Else
                Dim key As String
                Dim unitName As String = Nothing
                ' A unit suffix in square brackets is split off, so "Length[mm]" gives the key
                ' "Length" and the unit "mm". The value is then converted into that unit.
                If expr.Contains("[") Then
                    Dim startBrack As Integer = expr.IndexOf("["c)
                    Dim endBrack As Integer = expr.LastIndexOf("]"c)
                    key = expr.Substring(0, startBrack)
                    unitName = expr.Substring(startBrack + 1, endBrack - startBrack - 1)
                Else
                    key = expr
                End If
                ' User property of the part itself, used in the type's solver expressions. A unit
                ' suffix converts the value into that unit. Without one, and when m_Sprop has the
                ' same unit type and both units are known, the value is converted into the solver
                ' property's unit. If the units already match, that unit is kept in
                ' m_DefaultUnitToConvertTo for nested parent lookups. The value is then evaluated
                ' with blnOfSprop off.
                If blnOfSprop AndAlso prt IsNot Nothing AndAlso prt.IsUserPropInPart(key) Then
                    Dim up As GlbParts.UserProp = prt.GetUserProp(key)
                    Dim val_ As String = up.value
                    If unitName IsNot Nothing Then
                        Dim unit_ As GlbUnit.Unit = GlbUnit.Unit.getUnit(unitName)
                        Convert_Value_From_Unit_AtoB(val_, up.unitUsed, unit_)
                    Else
                        Dim sprop As SolverProp = Inst.m_Sprop
                        If sprop IsNot Nothing Then
                            If up.value = "" Then Return ""
                            If up.unitType.ToLower = sprop.getUnitType AndAlso sprop.unitUsed IsNot Nothing AndAlso up.unitUsed IsNot Nothing Then
                                If sprop.unitUsed.name = up.unitUsed.name Then
                                    Inst.m_DefaultUnitToConvertTo = up.unitUsed
                                Else
                                    ' A numeric value is converted directly and returned. A
                                    ' symbolic value is wrapped in conversion expressions and
                                    ' evaluated further.
                                    If util.IsNumber(val_) Then
                                        Dim temp As Single = util.ConvertStringToSingle(val_)
                                        Convert_Value_From_Unit_AtoB(temp, up.unitUsed, sprop.unitUsed)
                                        Return temp
                                    Else
                                        val_ = Get_SI_Value(val_, up.unitUsed)
                                        val_ = Get_Value_From_SI(val_, sprop.unitUsed)
                                        Inst.m_DefaultUnitToConvertTo = up.unitUsed
                                        Return EvaluateExpression(val_, prt, False, lstStackStrings)
                                    End If
                                End If
                            End If
                        End If
                    End If
                    Return EvaluateExpression(val_, prt, False, lstStackStrings)
                End If
                ' For a part inside a parent part, a name that the parent defines resolves to the
                ' parent's user property. A unit suffix converts the value unless the parent's
                ' unit already has that name. Without a suffix, a remembered unit of the same type
                ' is the target, otherwise SI is. The parent's unit is then remembered and the
                ' value is evaluated in the parent's context, so each call climbs one level.
                If blnGC AndAlso prt.parentPart.IsUserPropInPart(key) Then
                    Dim prtparent As Part = prt.parentPart
                    Dim upReal As GlbParts.UserProp = prtparent.GetUserProp(key)
                    Dim val_ As String = upReal.value
                    If unitName IsNot Nothing Then
                        Dim unit_ As GlbUnit.Unit = Nothing
                        If upReal.unitUsed IsNot Nothing AndAlso upReal.unitUsed.name = unitName Then
                            unit_ = upReal.unitUsed
                        End If
                        If unit_ Is Nothing Then
                            unit_ = GlbUnit.Unit.getUnit(unitName)
                            Convert_Value_From_Unit_AtoB(val_, upReal.unitUsed, unit_)

                        End If
                    ElseIf upReal.unitUsed IsNot Nothing Then
                        Dim alreadyConverted As Boolean = False
                        If Not Inst.m_DefaultUnitToConvertTo Is Nothing AndAlso Inst.m_DefaultUnitToConvertTo.type = upReal.unitUsed.type Then
                            If upReal.unitUsed.name <> Inst.m_DefaultUnitToConvertTo.name Then
                                Convert_Value_From_Unit_AtoB(val_, upReal.unitUsed, Inst.m_DefaultUnitToConvertTo)
                            End If
                            alreadyConverted = True
                        End If
                        If alreadyConverted = False Then
                            val_ = Get_SI_Value(val_, upReal.unitUsed)
                        End If
                    End If
                    Inst.m_DefaultUnitToConvertTo = upReal.unitUsed
                    Return EvaluateExpression(val_, prtparent, False, lstStackStrings)
                End If

                ' Built-in names. The Select compares upper-cased text, but the table is read with
                ' key as written, so it must match the stored casing "Ambient", "Gravity" or
                ' "PressureRef" to give a value. PI in any casing returns Math.PI.
                Select Case key.ToUpper
                    Case "Ambient".ToUpper
                        If Inst().m_Primitives.ContainsKey(key) Then
                            Return Inst().m_Primitives(key)
                        End If
                    Case "Gravity".ToUpper
                        If Inst().m_Primitives.ContainsKey(key) Then
                            Return Inst().m_Primitives(key)
                        End If
                    Case "PressureRef".ToUpper
                        If Inst().m_Primitives.ContainsKey(key) Then
                            Return Inst().m_Primitives(key)
                        End If
                    Case "PI"
                        Return Math.PI
                End Select
            End If

            ' Return the value unevaluated.
            Return expr

        End Function

        Public Function EvaluateReplacePrims(ByVal expression As String) As String
            Throw New Exception("EvaluateReplacePrims not implemented.")
        End Function

        ''' <summary>
        ''' Product of the integers from value down to 2, so 5 gives 120, and 0 or 1 gives 1. A
        ''' non-integral argument throws ArgumentException.
        ''' </summary>
        Private Function Factorial(ByVal value As Double) As Double
            ' Make sure the parameter is an integer.
            If CLng(value) <> value Then Throw New ArgumentException("Parameter to Factorial function must be an integer in Factorial(" & Format(value) & ")")

            ' Handle special cases.
            Factorial = 1
            Do While value > 1
                Factorial = Factorial * value
                value = value - 1
            Loop
        End Function
#End Region


        ''' <summary>
        ''' Substitutes user-property values into an expression by plain text replacement, in list
        ''' order. Token boundaries are not checked, so a name is also replaced where it occurs
        ''' inside a longer name: with L = 3, "L2*2" becomes "32*2".
        ''' </summary>
        Public Shared Function ReplaceSPropExp(ByVal strExp As String, ByVal uprops As List(Of ELBEVEL.GlbParts.UserProp)) As String
            Dim strReturn As String = strExp
            For Each up As ELBEVEL.GlbParts.UserProp In uprops
                strReturn = strReturn.Replace(up.name, up.value)
            Next
            Return strReturn
        End Function

#Region "CreateConnection"
        ''' <summary>
        ''' Links two flow points in one of three ways. If a part is drawn as a flow graphic and its
        ''' point lies inside the other point's rectangle, that graphic's end snaps onto the other
        ''' point and the link is adjacent. Otherwise, unless pipes are suppressed or either part is
        ''' drawn as a line, a default pipe part is inserted when one is configured. Failing both,
        ''' the two points refer straight to each other. Passing blnAdjacent as True forces the
        ''' adjacent link.
        ''' </summary>
        Public Shared Sub CreateConnectionFlowPts(ByRef pt1 As FlowCnxPt, ByVal pt2 As FlowCnxPt, Optional ByVal blnNeverUsePipe As Boolean = False, Optional ByVal blnAdjacent As Boolean = False)
            Try
                If (pt1.part.IsThermoPart = True AndAlso pt2.part.IsRegularPart = True) OrElse (pt1.part.IsRegularPart = True AndAlso pt2.part.IsThermoPart = True) Then
                    MsgBox("You are currently unable to connect regular parts and thermodynamic parts in the same loop. Please make sure the parts of each loop are all thermodynamic or all regular.")
                End If
            Catch ex As Exception

            End Try


            If TypeOf pt1.part.graphicRep Is Part.GraphicalFlow Then
                Dim lines As Part.GraphicalFlow = CType(pt1.part.graphicRep, Part.GraphicalFlow)
                If currDraw.isPointInRect(pt1.XReal, pt1.YReal, pt2.rect, True, 0) Then
                    ' A part's first flow point is the x1/y1 end of its graphic, and its second is
                    ' the x2/y2 end.
                    If pt1 Is pt1.part.lstFlowCnxPts(0) Then
                        lines.x1Loc = pt2.XReal
                        lines.y1Loc = pt2.YReal
                    Else
                        lines.x2Loc = pt2.XReal
                        lines.y2Loc = pt2.YReal
                    End If
                    blnAdjacent = True
                End If
                lines = Nothing
            ElseIf TypeOf pt2.part.graphicRep Is Part.GraphicalFlow Then
                Dim lines As Part.GraphicalFlow = CType(pt2.part.graphicRep, Part.GraphicalFlow)
                If currDraw.isPointInRect(pt2.XReal, pt2.YReal, pt1.rect, True, 0) Then
                    If pt2 Is pt2.part.lstFlowCnxPts(0) Then
                        lines.x1Loc = pt1.XReal
                        lines.y1Loc = pt1.YReal
                    Else
                        lines.x2Loc = pt1.XReal
                        lines.y2Loc = pt1.YReal
                    End If
                    blnAdjacent = True
                End If
                lines = Nothing
            End If
            ' An adjacent link clears the node flags on both points and makes each point refer to
            ' the other.
            If blnAdjacent Then
                pt1.isToCnxFlowNode = False
                pt2.isToCnxFlowNode = False
                pt1.isAdjacent = True
                pt1.cnxFlowPt = pt2
                pt2.isAdjacent = True
                pt2.cnxFlowPt = pt1
            ElseIf blnNeverUsePipe = False AndAlso GlbInterfaceSetup.iSetup.defaultPipe <> "" AndAlso Not TypeOf pt1.part.graphicRep Is Part.GraphicalLine AndAlso Not TypeOf pt2.part.graphicRep Is Part.GraphicalLine Then
                ' Create a virtual pipe.
                Dim prtPipe As Part = New Part(GlbInterfaceSetup.iSetup.defaultPipe, -1)
                Dim c1 As FlowCnxPt = prtPipe.lstFlowCnxPts(0)
                Dim c2 As FlowCnxPt = prtPipe.lstFlowCnxPts(1)
                pt1.isAdjacent = True
                pt2.isAdjacent = True
                'Set C1
                pt1.cnxFlowPt = c1
                pt2.cnxFlowPt = c2
                c1.isAdjacent = True
                c1.cnxFlowPt = pt1
                c2.isAdjacent = True
                c2.cnxFlowPt = pt2

                If TypeOf prtPipe.graphicRep Is Part.GraphicalFlow Then
                    Dim agl As Part.GraphicalFlow = CType(prtPipe.graphicRep, Part.GraphicalFlow)
                    agl.x1Loc = pt1.XReal
                    agl.y1Loc = pt1.YReal
                    agl.x2Loc = pt2.XReal
                    agl.y2Loc = pt2.YReal
                    agl.SnapLocs()
                    agl = Nothing
                End If
                prtPipe.setCnxPtReals()
                AddPart(prtPipe)
            Else
                pt1.isAdjacent = False
                pt2.isAdjacent = False
                pt1.isToCnxFlowNode = False
                pt2.isToCnxFlowNode = False
                pt1.cnxFlowPt = pt2
                pt2.cnxFlowPt = pt1
            End If
        End Sub

        ''' <summary>
        ''' Attaches a boundary-condition point to a flow node, a thermal part point or a thermal
        ''' pipe point: the BC point refers to the target, and the target lists it. Any other target
        ''' gets only the one-way reference.
        ''' </summary>
        Public Shared Sub CreateConnectionBC(ByRef bcPt As BCCnxPt, ByVal _cpt2 As Cnx)
            bcPt.cnxPt = _cpt2
            If TypeOf _cpt2 Is FlowCnxNode Then
                Dim ccn As FlowCnxNode = CType(_cpt2, FlowCnxNode)
                ccn.bcCnxPts.Add(bcPt)
                ccn = Nothing
            ElseIf TypeOf _cpt2 Is ThermalCnxPartPt Then
                Dim ccn As ThermalCnxPartPt = CType(_cpt2, ThermalCnxPartPt)
                ccn.bcCnxPts.Add(bcPt)
                ccn = Nothing
            ElseIf TypeOf _cpt2 Is ThermalPipePt Then
                Dim cpipt As ThermalPipePt = CType(_cpt2, ThermalPipePt)
                cpipt.bcCnxPts.Add(bcPt)
                cpipt = Nothing
            End If

        End Sub
        'This is only for flow parts AND flow nodes
        Public Shared Sub CreateConnection(ByRef _cpt1 As Cnx, ByRef _cpt2 As Cnx, Optional ByVal blnNeverUsePipe As Boolean = False, Optional ByVal blnAdjacent As Boolean = False)
            ' Central connection dispatcher. A boundary-condition point on either side goes to
            ' CreateConnectionBC. Flow links join point to point through CreateConnectionFlowPts,
            ' node to node both ways, or node to point, which marks the point as on that node. All
            ' other links are thermal: two part points, or two pipe points, get a new default
            ' resistance part between them, which throws if none is configured. A resistance point
            ' is linked directly.
            If TypeOf _cpt1 Is BCCnxPt Then
                Dim bc As BCCnxPt = CType(_cpt1, BCCnxPt)
                CreateConnectionBC(bc, _cpt2)
            ElseIf TypeOf _cpt2 Is BCCnxPt Then
                Dim bc As BCCnxPt = CType(_cpt2, BCCnxPt)
                CreateConnectionBC(bc, _cpt1)
            ElseIf isCnxFlow(_cpt1) Then
                'flow connection
                If TypeOf _cpt1 Is FlowCnxPt AndAlso TypeOf _cpt2 Is FlowCnxPt Then
                    'coming from PartControl
                    Dim fcp As FlowCnxPt = CType(_cpt1, FlowCnxPt)
                    CreateConnectionFlowPts(fcp, CType(_cpt2, FlowCnxPt), blnNeverUsePipe, blnAdjacent)
                ElseIf TypeOf _cpt1 Is FlowCnxNode Then
                    If TypeOf _cpt2 Is FlowCnxNode Then
                        Dim ccn1 As FlowCnxNode = DirectCast(_cpt1, FlowCnxNode)
                        Dim ccn2 As FlowCnxNode = DirectCast(_cpt2, FlowCnxNode)
                        ccn1.flowCnxNodes.Add(ccn2)
                        ccn2.flowCnxNodes.Add(ccn1)
                    Else
                        Dim ccn1 As FlowCnxNode = DirectCast(_cpt1, FlowCnxNode)
                        Dim cpt2 As FlowCnxPt = DirectCast(_cpt2, FlowCnxPt)
                        ccn1.flowCnxPts.Add(cpt2)
                        cpt2.isToCnxFlowNode = True
                        cpt2.cnxFlowNode = ccn1
                    End If
                ElseIf TypeOf _cpt2 Is FlowCnxNode Then
                    Dim ccn2 As FlowCnxNode = DirectCast(_cpt2, FlowCnxNode)
                    Dim fcp As FlowCnxPt = CType(_cpt1, FlowCnxPt)
                    ccn2.flowCnxPts.Add(fcp)
                    fcp.isToCnxFlowNode = True
                    fcp.cnxFlowNode = ccn2
                End If

            Else
                Dim blnSwitch As Boolean = False
                ' The parameters are ByRef. A resistance point given first is swapped to second
                ' place, so the branches below can assume the part or pipe point comes first, and
                ' the swap is undone at the end so the caller's variables keep their order.
                If TypeOf _cpt1 Is ThermalCnxResPt Then
                    'Switch
                    Dim cpt As Cnx = _cpt1
                    _cpt1 = _cpt2
                    _cpt2 = cpt
                    blnSwitch = True
                End If

                If TypeOf _cpt1 Is ThermalCnxPartPt Then
                    Dim cpt1 As ThermalCnxPartPt = CType(_cpt1, ThermalCnxPartPt)

                    If TypeOf _cpt2 Is ThermalCnxPartPt Then
                        'need a virtual pipe
                        Dim cpt2 As ThermalCnxPartPt = CType(_cpt2, ThermalCnxPartPt)
                        If GlbInterfaceSetup.iSetup.defaultRes = "" Then
                            Throw New Exception("You need a default resistance object")
                        End If

                        'need a virtual pipe
                        Dim prtRes As Part = New Part(GlbInterfaceSetup.iSetup.defaultRes, -1)
                        Dim c1 As ThermalCnxResPt = prtRes.lstThermResPts(0)
                        Dim c2 As ThermalCnxResPt = prtRes.lstThermResPts(1)
                        'Set C1
                        cpt1.thermalCnxResPts.Add(c1)
                        c1.thermCnxPartPt = cpt1
                        'Set C2
                        cpt2.thermalCnxResPts.Add(c2)
                        c2.thermCnxPartPt = cpt2
                        AddPart(prtRes)
                    ElseIf TypeOf _cpt2 Is ThermalPipePt Then
                        CreateConnection(cpt1, CType(_cpt2, ThermalPipePt))
                    ElseIf TypeOf _cpt2 Is ThermalCnxResPt Then
                        'add to thermalCnxResPts
                        ' add thermalCnxPartPt
                        Dim ctcRes As ThermalCnxResPt = DirectCast(_cpt2, ThermalCnxResPt)
                        ' Clearing isThermPipeNode makes isCnxConnected and ReplacePartHelper read
                        ' thermCnxPartPt instead of thermPipeNode.
                        ctcRes.isThermPipeNode = False
                        ctcRes.thermCnxPartPt = cpt1
                        cpt1.thermalCnxResPts.Add(ctcRes)

                    End If

                ElseIf TypeOf _cpt1 Is ThermalPipePt Then
                    Dim cpipt1 As ThermalPipePt = CType(_cpt1, ThermalPipePt)
                    If TypeOf _cpt2 Is ThermalCnxPartPt Then
                        'create a virtual pipe object
                        CreateConnection(CType(_cpt2, ThermalCnxPartPt), cpipt1)
                    ElseIf TypeOf _cpt2 Is ThermalPipePt Then
                        Dim cpipt2 As ThermalPipePt = CType(_cpt2, ThermalPipePt)
                        If GlbInterfaceSetup.iSetup.defaultRes = "" Then
                            Throw New Exception("You need a default resistance object")
                        End If

                        'need a virtual pipe
                        Dim prtRes As Part = New Part(GlbInterfaceSetup.iSetup.defaultRes, -1)
                        Dim c1 As ThermalCnxResPt = prtRes.lstThermResPts(0)
                        Dim c2 As ThermalCnxResPt = prtRes.lstThermResPts(1)
                        'Set C1
                        cpipt1.thermalCnxResPts.Add(c1)
                        c1.isThermPipeNode = True
                        c1.thermPipeNode = cpipt1
                        'Set C2
                        cpipt2.thermalCnxResPts.Add(c2)
                        c2.isThermPipeNode = True
                        c2.thermPipeNode = cpipt2
                        AddPart(prtRes)
                    ElseIf TypeOf _cpt2 Is ThermalCnxResPt Then
                        Dim ctcRes As ThermalCnxResPt = DirectCast(_cpt2, ThermalCnxResPt)
                        ctcRes.isThermPipeNode = True
                        ctcRes.thermPipeNode = cpipt1
                        cpipt1.thermalCnxResPts.Add(ctcRes)
                    End If
                End If

                If blnSwitch Then
                    'Switch back
                    Dim cpt As Cnx = _cpt1
                    _cpt1 = _cpt2
                    _cpt2 = cpt
                End If

            End If
        End Sub

        ''' <summary>
        ''' Joins a thermal part point to a thermal pipe point through a new default resistance
        ''' part. Its first resistance point goes to the part point and its second to the pipe
        ''' point, each linked both ways. Throws when no default resistance type is configured.
        ''' </summary>
        Public Shared Sub CreateConnection(ByVal cptpt As ThermalCnxPartPt, ByVal cpipt As ThermalPipePt)
            If GlbInterfaceSetup.iSetup.defaultRes = "" Then
                Throw New Exception("You need a default resistance object")
            End If

            'need a virtual pipe
            Dim prtRes As Part = New Part(GlbInterfaceSetup.iSetup.defaultRes, -1)
            Dim c1 As ThermalCnxResPt = prtRes.lstThermResPts(0)
            Dim c2 As ThermalCnxResPt = prtRes.lstThermResPts(1)
            'Set C1
            cptpt.thermalCnxResPts.Add(c1)
            c1.thermCnxPartPt = cptpt
            'Set C2
            cpipt.thermalCnxResPts.Add(c2)
            c2.isThermPipeNode = True
            c2.thermPipeNode = cpipt
            AddPart(prtRes)
        End Sub

        ''' <summary>
        ''' Reports whether a connection point has a partner. Flow nodes always count as connected.
        ''' Thermal part and pipe points need at least one resistance link. A resistance point needs
        ''' the partner chosen by its isThermPipeNode flag. Any other type is unconnected.
        ''' </summary>
        Public Shared Function isCnxConnected(ByVal cnx As Cnx) As Boolean
            If TypeOf cnx Is FlowCnxNode Then
                Return True
            ElseIf TypeOf cnx Is FlowCnxPt Then
                Dim fcp As FlowCnxPt = CType(cnx, FlowCnxPt)
                Return fcp.IsConnected
            ElseIf TypeOf cnx Is ThermalCnxPartPt Then
                Dim tcppt As ThermalCnxPartPt = CType(cnx, ThermalCnxPartPt)
                If tcppt.thermalCnxResPts.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf TypeOf cnx Is ThermalCnxResPt Then
                Dim tcrespt As ThermalCnxResPt = CType(cnx, ThermalCnxResPt)
                If tcrespt.isThermPipeNode Then
                    If tcrespt.thermPipeNode IsNot Nothing Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    If tcrespt.thermCnxPartPt IsNot Nothing Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            ElseIf TypeOf cnx Is ThermalPipePt Then
                Dim pipt As ThermalPipePt = CType(cnx, ThermalPipePt)
                If pipt.thermalCnxResPts.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' True for flow nodes and flow points. CreateConnection sends everything else to its
        ''' thermal branch.
        ''' </summary>
        Public Shared Function isCnxFlow(ByVal cnx As Cnx) As Boolean
            If TypeOf cnx Is FlowCnxNode OrElse TypeOf cnx Is FlowCnxPt Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Turns a color into its known name, or into its ARGB integer as text when it is not a
        ''' known color. getColorFromNameOrARGB reverses this by testing whether the text is
        ''' numeric.
        ''' </summary>
        Public Shared Function getColorName(ByVal col As Color) As String
            If col.ToKnownColor = 0 Then
                Return col.ToArgb
            Else
                Return col.Name
            End If
        End Function

        Public Shared Function getColorFromNameOrARGB(ByVal NameOrARGB_ As String) As Color
            If IsNumeric(NameOrARGB_) Then
                Dim argb As Integer = CInt(NameOrARGB_)
                Return Color.FromArgb(argb)
            Else
                Return Color.FromName(NameOrARGB_)
            End If
        End Function
#End Region

        ''' <summary>
        ''' Removes the selected item and reinserts it at its own index, so the list box redraws its
        ''' text after the object changed, then selects it again. Nothing happens when no item is
        ''' selected.
        ''' </summary>
        Public Shared Sub UpdateListBoxSelectedItem(ByVal lbox As ListBox)
            Dim objsel As Object = lbox.SelectedItem
            If objsel Is Nothing Then
            Else
                Dim index As Integer = lbox.Items.IndexOf(objsel)
                lbox.Items.Remove(objsel)
                lbox.Items.Insert(index, objsel)
                lbox.SelectedItem = objsel
            End If
        End Sub

        Public Shared Function GetVersion() As String
            Return 2 & "." & 0 & "." & 10
        End Function

        ''' <summary>
        ''' Range test on license_Permission: 10 up to but not including 20 counts as full.
        ''' isNotLicensed covers values below 10, so 20 and above satisfy neither test.
        ''' </summary>
        Public Shared Function isFullyLicensed() As Boolean
            If license_Permission >= 10 AndAlso license_Permission < 20 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Shared Function isNotLicensed() As Boolean
            If license_Permission < 10 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Compares dotted versions one number at a time: major, then minor, then the third number,
        ''' with missing parts read as 0. True when readInVersion equals or follows
        ''' strVersionToBeGT, and False for a Nothing readInVersion. "2.1" against "2.0.10" is True,
        ''' "2.0.9" against "2.0.10" is False, and equal versions give True. Non-numeric parts make
        ''' CInt throw.
        ''' </summary>
        Public Shared Function isReadInAtLeastVersion(ByVal readInVersion As String, ByVal strVersionToBeGT As String) As Boolean
            Dim major As Integer
            Dim minor As Integer
            Dim minor2 As Integer
            If readInVersion Is Nothing Then
                Return False
            End If

            Dim strs As String()
            Dim charSplit(0) As Char
            charSplit(0) = "."
            strs = readInVersion.Split(charSplit, StringSplitOptions.RemoveEmptyEntries)
            Dim major2 As Integer
            Dim minor3 As Integer
            Dim minor4 As Integer

            Dim strs2 As String()
            strs2 = strVersionToBeGT.Split(charSplit, StringSplitOptions.RemoveEmptyEntries)
            major = CInt(strs(0))
            major2 = CInt(strs2(0))

            If major < major2 Then
                Return False
            ElseIf major > major2 Then
                Return True
            End If

            If strs.Length > 1 Then
                minor = CInt(strs(1))
                If strs.Length > 2 Then
                    minor2 = CInt(strs(2))
                End If
            End If

            If strs2.Length > 1 Then
                minor3 = CInt(strs2(1))
                If strs2.Length > 2 Then
                    minor4 = CInt(strs2(2))
                End If
            End If

            If minor < minor3 Then
                Return False
            ElseIf minor > minor3 Then
                Return True
            End If

            If minor2 < minor4 Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Same comparison as isReadInAtLeastVersion, but strictly later: equal versions such as
        ''' "2.0.10" against "2.0.10" give False.
        ''' </summary>
        Public Shared Function isReadInGreaterThanVersion(ByVal readInVersion As String, ByVal strVersionToBeGT As String) As Boolean
            Dim major As Integer
            Dim minor As Integer
            Dim minor2 As Integer
            If readInVersion Is Nothing Then
                Return False
            End If

            Dim strs As String()
            Dim charSplit(0) As Char
            charSplit(0) = "."
            strs = readInVersion.Split(charSplit, StringSplitOptions.RemoveEmptyEntries)
            Dim major2 As Integer
            Dim minor3 As Integer
            Dim minor4 As Integer

            Dim strs2 As String()
            strs2 = strVersionToBeGT.Split(charSplit, StringSplitOptions.RemoveEmptyEntries)
            major = CInt(strs(0))
            major2 = CInt(strs2(0))

            If major < major2 Then
                Return False
            ElseIf major > major2 Then
                Return True
            End If

            If strs.Length > 1 Then
                minor = CInt(strs(1))
                If strs.Length > 2 Then
                    minor2 = CInt(strs(2))
                End If
            End If

            If strs2.Length > 1 Then
                minor3 = CInt(strs2(1))
                If strs2.Length > 2 Then
                    minor4 = CInt(strs2(2))
                End If
            End If

            If minor < minor3 Then
                Return False
            ElseIf minor > minor3 Then
                Return True
            End If

            If minor2 <= minor4 Then
                Return False
            Else
                Return True
            End If
        End Function

#Region "Draw Window"
        Public Shared Sub RefreshPic()
            DrawWindow.Refresh()
        End Sub

        ''' <summary>
        ''' The font the part labels are drawn with (draw_labels), also used for the text boxes.
        ''' </summary>
        Public Shared Function GetLabelFont() As Font
            Return formSystemDisplay.Font
        End Function
#End Region

        ''' <summary>
        ''' Shows the time between two timestamps using only their minute, second and millisecond
        ''' fields, borrowing between them, so spans of an hour or more are not represented. Start
        ''' 59:50.900 and now 00:05.100 give 0 minutes, 14 seconds and 200 ms, shown as "msg =
        ''' 14.200". With whole minutes, the form is "m:ss.fff".
        ''' </summary>
        Public Shared Sub printTimeEllapsed(ByVal startMsg As String, ByVal now As DateTime, ByVal start As DateTime)
            Dim milliSec As Integer
            Dim sec As Integer
            Dim min As Integer
            If now.Minute < start.Minute Then
                min = now.Minute + 60 - start.Minute
            Else
                min = now.Minute - start.Minute
            End If
            If now.Second < start.Second Then
                sec = now.Second + 60 - start.Second
                min = min - 1
            Else
                sec = now.Second - start.Second
            End If
            If now.Millisecond < start.Millisecond Then
                milliSec = now.Millisecond + 1000 - start.Millisecond
                sec = sec - 1
            Else
                milliSec = now.Millisecond - start.Millisecond
            End If

            Dim mesg As String
            Dim mesg2 As String
            If min > 0 Then
                mesg = startMsg & " = " & min & ":" & sec.ToString("00") & "." & milliSec.ToString("000")
                MsgBox(mesg)
            Else
                mesg2 = startMsg & " = " & sec & "." & milliSec.ToString("000")
                MsgBox(mesg2)
            End If
        End Sub

        ''' <summary>
        ''' Rounds value (ByRef) to the nearest multiple of the model's grid tolerance, with halves
        ''' rounding up; a tolerance of 1 or less leaves it alone. With a tolerance of 10, 23
        ''' becomes 20, and 25 and 27 become 30.
        ''' </summary>
        Public Shared Sub snapVal(ByRef value As Integer)
            Dim tol As Integer = CMod.modelVariables.GridTolerance
            If tol > 1 Then
                Dim valOffGrid As Integer = value Mod tol
                If valOffGrid < tol * 0.5 Then
                    value = value - valOffGrid
                Else
                    value = value + (tol - valOffGrid)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Reads the current modifier key state. True while Control is held, even when other
        ''' modifiers are held too.
        ''' </summary>
        Public Shared Function ControlisPressed() As Boolean
            If (System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Control) = System.Windows.Forms.Keys.Control Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' True while Shift is held, whatever other modifiers are down.
        ''' </summary>
        Public Shared Function ShiftIsPressed() As Boolean
            If (System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Marks the start of a user command. It saves an undo snapshot labelled str unless blnUndo
        ''' is False, shows str in the status bar, lets pending window messages run so the label
        ''' repaints, then clears the saved-since-last-command flag.
        ''' </summary>
        Public Shared Sub DoCmd(ByVal str As String, Optional ByVal blnUndo As Boolean = True)
            If blnUndo Then
                undo.SaveUndo(str)
            End If
            formSystemDisplay.ToolStripStatusLabel1.Text = str

            DoEvents()
            GlbUndo.undo.savedSinceLastCmd = False
        End Sub

        Public Shared Sub DoEvents()
            My.Application.DoEvents()
        End Sub

        ''' <summary>
        ''' Creates a LinkToExternalNode part at a flow node's position, adds it to the edited
        ''' object, and ties its boundary-condition point to the node both ways. The next two
        ''' overloads do the same for a thermal part point and a thermal pipe point.
        ''' </summary>
        Public Shared Function LinkToExternalNode(ByVal cnx As FlowCnxNode) As Part
            Dim strObjType As String = "LinkToExternalNode"
            Dim prt As Part = New Part(strObjType, -1)
            prt.imgLocation = GlbInterfaceSetup.iSetup.getDynaPartType(strObjType).imgLocation
            If TypeOf prt.graphicRep Is Part.GraphicalIcon Then
                Dim gi As Part.GraphicalIcon = CType(prt.graphicRep, Part.GraphicalIcon)
                gi.xLoc = cnx.XReal
                gi.yLoc = cnx.YReal
                gi = Nothing
            End If
            AddPart(prt)
            Dim bc As BCCnxPt = prt.bcPt
            cnx.bcCnxPts.Add(bc)
            bc.cnxPt = cnx
            Return prt
        End Function

        Public Shared Function LinkToExternalNode(ByVal tcnx As ThermalCnxPartPt) As Part
            Dim strObjType As String = "LinkToExternalNode"
            Dim prt As Part = New Part(strObjType, -1)
            prt.imgLocation = GlbInterfaceSetup.iSetup.getDynaPartType(strObjType).imgLocation
            If TypeOf prt.graphicRep Is Part.GraphicalIcon Then
                Dim gi As Part.GraphicalIcon = CType(prt.graphicRep, Part.GraphicalIcon)
                gi.xLoc = tcnx.XReal
                gi.yLoc = tcnx.YReal
                gi = Nothing
            End If
            AddPart(prt)
            Dim bc As BCCnxPt = prt.bcPt
            tcnx.bcCnxPts.Add(bc)
            bc.cnxPt = tcnx
            Return prt
        End Function

        Public Shared Function LinkToExternalNode(ByVal tpip As ThermalPipePt) As Part
            Dim strObjType As String = "LinkToExternalNode"
            Dim prt As Part = New Part(strObjType, -1)
            prt.imgLocation = GlbInterfaceSetup.iSetup.getDynaPartType(strObjType).imgLocation
            If TypeOf prt.graphicRep Is Part.GraphicalIcon Then
                Dim gi As Part.GraphicalIcon = CType(prt.graphicRep, Part.GraphicalIcon)
                gi.xLoc = tpip.XReal
                gi.yLoc = tpip.YReal
                gi = Nothing
            End If
            AddPart(prt)
            Dim bc As BCCnxPt = prt.bcPt
            tpip.bcCnxPts.Add(bc)
            bc.cnxPt = tpip
            Return prt
        End Function

        ''' <summary>
        ''' Builds one flow bar with an inlet port and an outlet port when exactly two inlet/outlets
        ''' are given; any other count adds nothing. The flow bar and port types are read from the
        ''' library's default folder, or made by BaseTypeCreator when the files are missing.
        ''' </summary>
        Private Shared Sub CreateInletsOutletsInComplexFromEFlo(ByVal inouts As List(Of BCFlowBar.DBInletOutlet))
            If inouts.Count > 1 Then
                'FlowBar.adpt
                Dim strFBPath As String = GlbUtility.PART_PATH & "\default\flowbar.adpt"
                Dim fbDPT As DynaPartType = Nothing
                If IO.File.Exists(strFBPath) Then
                    Dim fbdctTemp As DynaComponentType = Part.DeserializeDynaComponentType(strFBPath, False)
                    fbDPT = fbdctTemp.GetDPT
                Else
                    fbDPT = PartTypes.BaseTypeCreator.Create_FlowBar(strFBPath, False)
                End If

                Dim strFPPath As String = GlbUtility.PART_PATH & "\default\flowport.adpt"
                Dim fpDPT As DynaPartType = Nothing
                If IO.File.Exists(strFPPath) Then
                    Dim fpdctTemp As DynaComponentType = Part.DeserializeDynaComponentType(strFPPath, False)
                    fpDPT = fpdctTemp.GetDPT
                Else
                    fpDPT = PartTypes.BaseTypeCreator.Create_FlowPort(strFPPath)
                End If
                If inouts.Count = 2 Then
                    Dim x1Loc As Integer = 100
                    Dim x2Loc As Integer = 150
                    Dim xLoc As Integer = 20
                    Dim prtFB As Part = New Part(fbDPT)
                    CMod.addPart(prtFB)
                    ' The flow bar's External_Element_ID becomes -1. It is set as a user property
                    ' when the part has one; otherwise the solver property is edited on a
                    ' modifiable copy of the type obtained from GetDPT.
                    If prtFB.IsUserPropInPart("External_Element_ID") Then
                        prtFB.setUserPropVal("External_Element_ID", "-1")
                    Else
                        Dim uprop As DynaPartType = GetDPT(True, prtFB.DP_Type, prtFB.partTypeLink, prtFB)
                        Dim sp As SolverProp = getSPropFromList("External_Element_ID", uprop.solverProps)
                        sp.expression = "-1"
                    End If
                    If TypeOf prtFB.graphicRep Is Part.GraphicalLine Then
                        Dim fb As Part.GraphicalLine = CType(prtFB.graphicRep, Part.GraphicalLine)
                        ' The bar is vertical at x = 20, running from y = 100 to y = 150, and the
                        ' ports sit at its two ends.
                        fb.x1Loc = xLoc
                        fb.x2Loc = xLoc
                        fb.y1Loc = x1Loc
                        fb.y2Loc = x2Loc
                        fb = Nothing
                    ElseIf TypeOf prtFB.graphicRep Is Part.GraphicalIcon Then
                        Dim fb As Part.GraphicalIcon = CType(prtFB.graphicRep, Part.GraphicalIcon)
                        fb.xLoc = xLoc
                        fb.yLoc = x1Loc
                        fb = Nothing
                    End If


                    'FlowPort.adpt
                    Dim prtInlet As Part = New Part(fpDPT)
                    CMod.addPart(prtInlet)
                    ' The port type must be drawn as an icon for this implicit cast to succeed.
                    Dim figInlet As Part.GraphicalIcon = prtInlet.graphicRep
                    figInlet.xLoc = xLoc
                    figInlet.yLoc = x1Loc
                    figInlet = Nothing

                    Dim prtOutlet As Part = New Part(fpDPT)
                    CMod.addPart(prtOutlet)
                    Dim figOutlet As Part.GraphicalIcon = prtOutlet.graphicRep
                    figOutlet.xLoc = xLoc
                    figOutlet.yLoc = x2Loc
                    figOutlet = Nothing

                    ' Point positions are recomputed from the new graphics before connecting,
                    ' since CreateConnectionFlowPts reads XReal and YReal.
                    prtInlet.setCnxPtReals()
                    prtOutlet.setCnxPtReals()

                    prtFB.setCnxPtReals()

                    Dim inlet1 As FlowCnxPt = prtFB.flowCnxPts(0)
                    Dim outlet1 As FlowCnxPt = prtFB.flowCnxPts(1)

                    ' blnAdjacent True links each port straight to the bar, with no pipe between
                    ' them.
                    CreateConnectionFlowPts(prtInlet.flowCnxPts(0), inlet1, False, True)

                    CreateConnectionFlowPts(prtOutlet.flowCnxPts(0), outlet1, False, True)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Adds one capacitance part per external node, in a row at y = 40 that starts at x = 40
        ''' with 60 units between parts. Each part with a thermal point gets a LinkToExternalNode
        ''' part on its first thermal point, whose External_ID is set to the node's name.
        ''' </summary>
        Private Shared Sub CreateNodesInComplexFromEFlo(ByVal nods As List(Of BCFlowBar.DBNode))
            If nods.Count > 0 Then
                Dim strNodePrtPath As String = GlbUtility.PART_PATH & "\basic2\default2\capacitance.adpt"
                Dim nodeType As DynaPartType = Nothing
                If IO.File.Exists(strNodePrtPath) Then
                    Dim nodectTemp As DynaComponentType = Part.DeserializeDynaComponentType(strNodePrtPath, False)
                    nodeType = nodectTemp.GetDPT
                Else
                    nodeType = PartTypes.BaseTypeCreator.Create_Capacitance(strNodePrtPath)
                End If
                Dim yLoc As Integer = 40
                Dim xLoc As Integer = 40
                For Each nod As BCFlowBar.DBNode In nods
                    Dim p As Part = New Part(nodeType)
                    CMod.addPart(p)
                    If TypeOf p.graphicRep Is Part.GraphicalIcon Then
                        Dim icon As Part.GraphicalIcon = CType(p.graphicRep, Part.GraphicalIcon)
                        icon.xLoc = xLoc
                        icon.yLoc = yLoc
                        icon = Nothing
                    End If
                    If p.lstThermPartPts.Count > 0 Then
                        Dim tcnx As ThermalCnxPartPt = p.lstThermPartPts(0)
                        Dim prtNode As Part = LinkToExternalNode(tcnx)
                        prtNode.setUserPropVal("External_ID", nod.name)
                    End If
                    xLoc += 60
                Next

            End If
        End Sub

        ''' <summary>
        ''' Starts the external flow program on a model file with a quoted result argument, without
        ''' waiting.
        ''' </summary>
        Public Shared Sub OpenEFloModelWResult(ByVal efloModelFileName As String, ByVal resultFileName As String)
            OpenEFloModel(efloModelFileName, "result """ & resultFileName & """")
        End Sub

        ''' <summary>
        ''' Runs the executable in the folder named by the registry, passing the quoted model file
        ''' followed by args. Shell returns at once.
        ''' </summary>
        Public Shared Sub OpenEFloModel(ByVal efloModelFileName As String, ByVal args As String)
            Dim pth As String = GetElectroFloFolder() & "ElectroFlo.exe"

            Dim strFullPath As String = pth & " """ & efloModelFileName & """ " & args
            Shell(strFullPath, AppWinStyle.NormalFocus, False)
        End Sub

        ''' <summary>
        ''' Runs the executable with the openzip command, the quoted package path, and the part
        ''' inside it prefixed with '/', followed by args. When waitToEnd is set, Shell blocks until
        ''' the program exits.
        ''' </summary>
        Public Shared Sub OpenEFloModelFromADZipFile(ByVal adfloFileName As String, ByVal zipPartName As String, ByVal args As String, ByVal waitToEnd As Boolean)
            Dim pth As String = GetElectroFloFolder() & "ElectroFlo.exe"
            'electroflo openzip filename.adflo /modFlobar.aflo "C:\mydir\myoutps.out"
            'electroflo openzip filename.adflo /modFlobar.aflo input "C:\mydir\myinput.inp"
            Dim strFullPath As String = pth & " openzip """ & adfloFileName & """ ""/" & zipPartName & """ " & args
            Shell(strFullPath, AppWinStyle.NormalFocus, waitToEnd)
        End Sub

        Public Shared Sub OpenEFloModelFromADZipWResult(ByVal adfloModelFileName As String, ByVal zipPartName As String, ByVal resultFileName As String)
            OpenEFloModelFromADZipFile(adfloModelFileName, zipPartName, "result """ & resultFileName & """", False)
        End Sub

        Public Shared Sub OpenEFloModelInpFileFromADZip(ByVal adfloModelFileName As String, ByVal zipPartName As String, ByVal inpFileName As String)
            ' The input variant waits for the program to exit.
            OpenEFloModelFromADZipFile(adfloModelFileName, zipPartName, "input """ & inpFileName & """", True)
        End Sub

        ''' <summary>
        ''' Turns external flow-bar geometry into flow bar parts in the current model. A first pass
        ''' finds the bounding box of all points, widened where segments change elevation, and
        ''' derives a linear map from geometry units to canvas pixels. A second pass creates one
        ''' flow bar part per segment with its hydraulic values, draws it, joins it to earlier
        ''' segments of the same flow bar that share an end, and adds one flow port per distinct
        ''' inlet/outlet location.
        ''' </summary>
        Private Shared Sub CreateComplexWeFlowbarsFromElectroFloModel(ByVal fbs As List(Of BCFlowBar.DBFlowbar))
            Const xValSpacer As Integer = 30 'spaces out flowbar points since displayed value has accuracy to two decimals

            Dim flowbarPrt As DynaPartType = Nothing
            Dim flowbarPrtPath As String = GlbUtility.PART_PATH & "\eflowbar.adpt"
            If IO.File.Exists(flowbarPrtPath) Then
                Dim fbdctTemp As DynaComponentType = Part.DeserializeDynaComponentType(flowbarPrtPath, False)
                flowbarPrt = fbdctTemp.GetDPT
            Else
                flowbarPrt = PartTypes.BaseTypeCreator.Create_EFlowBar(flowbarPrtPath)
            End If
            Dim flowPortPrtPath As String = GlbUtility.PART_PATH & "\flowport.adpt"
            Dim flowPortPrt As DynaPartType = Nothing
            Dim cmplxWdth As Integer = CMod.modelVariables.CanvasWidth
            Dim cmplxHeght As Integer = CMod.modelVariables.CanvasHeight

            Dim XInchToYInchMult As Single
            Dim XInchToYInchConst As Single
            Dim xValCmplxPercToYInch As Single
            Dim yValCmplxPercToXInch As Single

            Dim cmplxXMinInch As Single = Single.MaxValue
            Dim cmplxYMinInch As Single = Single.MaxValue
            Dim cmplxXMaxInch As Single = Single.MinValue
            Dim cmplxYMaxInch As Single = Single.MinValue
            ' Determine Scale
            For Each flowbar As BCFlowBar.DBFlowbar In fbs
                For Each point As BCFlowBar.DBFlowbar.DBFBPoint In flowbar.points
                    cmplxXMinInch = Math.Min(cmplxXMinInch, point.x)
                    cmplxYMinInch = Math.Min(cmplxYMinInch, point.y)
                    cmplxXMaxInch = Math.Max(cmplxXMaxInch, point.x)
                    cmplxYMaxInch = Math.Max(cmplxYMaxInch, point.y)
                Next

                ' Segments that change elevation are drawn as diagonal steps of xValSpacer units.
                ' numOfDupScale counts consecutive such segments, so the box grows by one more
                ' step each time, and it resets on a level segment.
                Dim numOfDupScale As Integer = 0
                For Each seg As BCFlowBar.DBFlowbar.DBFBSeg In flowbar.segments
                    Dim pt1 As BCFlowBar.DBFlowbar.DBFBPoint = flowbar.points(seg.pt1ID)
                    Dim pt2 As BCFlowBar.DBFlowbar.DBFBPoint = flowbar.points(seg.pt2ID)

                    Dim drxInOut As New BCFlowBar.EFlowBar.FBPoint(CType(pt2.x, Single), CType(pt2.y, Single), CType(pt2.z, Single), pt2.blnInOut, pt2.ptName)
                    Dim dlxInOut As New BCFlowBar.EFlowBar.FBPoint(CType(pt1.x, Single), CType(pt1.y, Single), CType(pt1.z, Single), pt1.blnInOut, pt1.ptName)

                    If drxInOut.Z <> dlxInOut.Z Then
                        numOfDupScale += 1
                        If drxInOut.Z > dlxInOut.Z Then
                            cmplxXMaxInch = Math.Max(cmplxXMaxInch, drxInOut.X + xValSpacer * numOfDupScale)
                            cmplxYMaxInch = Math.Max(cmplxYMaxInch, drxInOut.Y + xValSpacer * numOfDupScale)
                        Else
                            cmplxXMinInch = Math.Min(cmplxXMinInch, dlxInOut.X - xValSpacer * numOfDupScale)
                            cmplxYMinInch = Math.Min(cmplxYMinInch, dlxInOut.Y - xValSpacer * numOfDupScale)
                        End If
                    Else
                        numOfDupScale = 0
                    End If
                Next
            Next
            ' xValPercentage is the total pixel margin, half on each side. With x from 0 to 10 on
            ' a 600-pixel canvas, the factor is (600 - 100) / 10 = 50 and the offset is 50 - 0 *
            ' 50 = 50, so x = 0 maps to 50 and x = 10 to 550. A box of zero width uses factor 0
            ' and puts everything at the canvas centre.
            Dim xValPercentage As Single = 100
            Dim cmplxWidInch As Single = Math.Abs(cmplxXMaxInch - cmplxXMinInch)
            If cmplxWidInch = 0.0F Then
                XInchToYInchMult = 0.0F
                xValCmplxPercToYInch = cmplxWdth * 0.5F
            Else
                XInchToYInchMult = (cmplxWdth - xValPercentage) / cmplxWidInch
                xValCmplxPercToYInch = xValPercentage / 2 - cmplxXMinInch * XInchToYInchMult
            End If

            ' The vertical scale is built the same way from the canvas height.
            Dim cmplxHtInch As Single = Math.Abs(cmplxYMaxInch - cmplxYMinInch)
            If cmplxHtInch = 0.0F Then
                XInchToYInchConst = 0.0F
                yValCmplxPercToXInch = cmplxHeght * 0.5F
            Else
                XInchToYInchConst = (cmplxHeght - xValPercentage) / cmplxHtInch
                yValCmplxPercToXInch = xValPercentage / 2 - cmplxYMinInch * XInchToYInchConst
            End If

            ' Create flowbar parts
            Dim prtFBPrevious As Part = Nothing
            Dim segPrevious As BCFlowBar.DBFlowbar.DBFBSeg = Nothing

            ' Maps each segment of the current flow bar to the part made for it. It is cleared for
            ' each flow bar, so only segments of the same flow bar are joined.
            Dim dictFBSegFBPrt As New Dictionary(Of BCFlowBar.DBFlowbar.DBFBSeg, Part)

            ' Inlet/outlet locations that already have a port. The list is shared across all flow
            ' bars, so each location gets at most one port.
            Dim fbPoints As New List(Of BCFlowBar.EFlowBar.FBPoint)
            Dim xInchPrevious As Single = xValPercentage / 2
            Dim yInchPrevious As Single = xValPercentage / 2

            Dim numOfDup As Integer = 0

            Dim fbppID As String = ""

            For Each flowbar As BCFlowBar.DBFlowbar In fbs
                Dim numOfFBPrts As Integer = 0

                Dim numOfDup_inside As Integer = 0
                dictFBSegFBPrt.Clear()
                ' Identifier prefix for this flow bar's parts: the assembly, part and flow bar
                ' names joined by '.', with the running segment count appended for each part, as
                ' in "A.P.F.1".
                fbppID = flowbar.assemblyName & "." & flowbar.partName & "." & flowbar.name
                For Each seg As BCFlowBar.DBFlowbar.DBFBSeg In flowbar.segments
                    'Seg Values [Width, Height, Roughness, Perimeter, Area, Length, HeightChg]
                    numOfDup += 1
                    numOfFBPrts += 1
                    Dim prtFB As Part = New Part(flowbarPrt)
                    CMod.addPart(prtFB)
                    If Not dictFBSegFBPrt.ContainsKey(seg) Then
                        dictFBSegFBPrt.Add(seg, prtFB)
                    End If
                    Dim hght As Single = CType(seg.height, Single)
                    Dim wdth As Single = CType(seg.width, Single)
                    Dim rough As Single = seg.roughness

                    Dim calcWallFrict As Byte = 0

                    ' Wall friction is computed only when the roughness is non-zero.
                    If rough <> 0 Then calcWallFrict = 1

                    Dim perim As Single
                    Dim area As Single
                    ' Rectangular sections use 2(w + h) and w * h. Other shapes are treated as
                    ' ellipses with semi-axes w/2 and h/2, using Ramanujan's perimeter
                    ' approximation pi(3(r + h) - sqrt((3r + h)(r + 3h))) and area pi r h. A
                    ' circle of width 2 gives r = h = 1, a perimeter of pi(6 - 4) = 2pi and an
                    ' area of pi.
                    If seg.shape = BCFlowBar.EFlowBar.FBTypeEnum.Rectangular Then
                        perim = CType(2, Single) * (wdth + hght)
                        area = wdth * hght
                    Else
                        Dim r As Single = wdth * 0.5F
                        Dim h As Single = hght * 0.5F
                        perim = CType(Math.PI, Single) * (CType(3, Single) * (r + h) - CType(Math.Sqrt((CType(3, Single) * r + h) * (r + CType(3, Single) * h)), Single))
                        area = CType(Math.PI, Single) * r * h
                    End If

                    Dim pt1 As BCFlowBar.DBFlowbar.DBFBPoint = flowbar.points(seg.pt1ID)
                    Dim pt2 As BCFlowBar.DBFlowbar.DBFBPoint = flowbar.points(seg.pt2ID)
                    Dim drx As New BCFlowBar.EFlowBar.FBPoint(CType(pt2.x, Single), CType(pt2.y, Single), CType(pt2.z, Single), pt2.blnInOut, pt2.ptName)
                    Dim dlx As New BCFlowBar.EFlowBar.FBPoint(CType(pt1.x, Single), CType(pt1.y, Single), CType(pt1.z, Single), pt1.blnInOut, pt1.ptName)
                    Dim changInEle As Single
                    changInEle = drx.Z - dlx.Z
                    Dim length As Single
                    ' Length is the elevation change when there is one, otherwise the Y
                    ' difference, otherwise the X difference, so segments are taken as
                    ' axis-aligned.
                    If changInEle <> 0 Then
                        length = Math.Abs(changInEle)
                    Else
                        If drx.Y <> dlx.Y Then 'vertical line
                            length = Math.Abs(drx.Y - dlx.Y)
                        Else
                            length = Math.Abs(drx.X - dlx.X)
                        End If
                    End If
                    prtFB.setUserPropVal("External_Element_ID", fbppID & "." & numOfFBPrts)
                    prtFB.setUserPropVal("Height_Change", changInEle)
                    prtFB.setUserPropVal("Wetted_Perimeter", perim)
                    prtFB.setUserPropVal("Cross_Section_Area", area)
                    prtFB.setUserPropVal("Length", length)
                    prtFB.setUserPropVal("Roughness", seg.roughness)
                    prtFB.setUserPropVal("is_Calc_Wall_Friction", calcWallFrict)

                    Dim drxs, drys, drxf, dryf As Single
                    ' An elevation step is drawn as a diagonal from the segment's end point,
                    ' shifted by +xValSpacer per step for a rise and -xValSpacer for a drop. A
                    ' level segment is drawn from its start point to its end point. The values are
                    ' then mapped to pixels with the factors from the first pass.
                    If drx.Z <> dlx.Z Then
                        numOfDup_inside += 1
                        If drx.Z > dlx.Z Then
                            drxs = CType(drx.X, Single) + xValSpacer * (numOfDup_inside - 1)
                            drys = CType(drx.Y, Single) + xValSpacer * (numOfDup_inside - 1)
                            drxf = CType(drx.X, Single) + xValSpacer * numOfDup_inside
                            dryf = CType(drx.Y, Single) + xValSpacer * numOfDup_inside
                        Else
                            drxs = CType(drx.X, Single) - xValSpacer * (numOfDup_inside - 1)
                            drys = CType(drx.Y, Single) - xValSpacer * (numOfDup_inside - 1)
                            drxf = CType(drx.X, Single) - xValSpacer * numOfDup_inside
                            dryf = CType(drx.Y, Single) - xValSpacer * numOfDup_inside
                        End If
                    Else
                        numOfDup_inside = 0
                        drxs = CType(dlx.X, Single)
                        drys = CType(dlx.Y, Single)
                        drxf = CType(drx.X, Single)
                        dryf = CType(drx.Y, Single)
                    End If
                    drxs = drxs * XInchToYInchMult + xValCmplxPercToYInch
                    drxf = drxf * XInchToYInchMult + xValCmplxPercToYInch
                    drys = drys * XInchToYInchConst + yValCmplxPercToXInch
                    dryf = dryf * XInchToYInchConst + yValCmplxPercToXInch

                    If TypeOf prtFB.graphicRep Is Part.GraphicalLine Then
                        Dim gfb As Part.GraphicalLine = CType(prtFB.graphicRep, Part.GraphicalLine)
                        gfb.x1Loc = CType(drxs, Integer)
                        gfb.y1Loc = CType(drys, Integer)
                        gfb.x2Loc = CType(drxf, Integer)
                        gfb.y2Loc = CType(dryf, Integer)
                        gfb.SnapLocs()
                        gfb = Nothing
                    End If


                    Dim equivSeg As BCFlowBar.DBFlowbar.DBFBSeg
                    Dim equivPrt As Part
                    ' Joins this segment's start to the first earlier segment of the same flow bar
                    ' whose start or end is at the same place, using that segment's first or
                    ' second flow point to match. The part's own entry is skipped by comparing
                    ' global keys.
                    For Each fbSegFbPrtKVP As KeyValuePair(Of BCFlowBar.DBFlowbar.DBFBSeg, Part) In dictFBSegFBPrt
                        equivSeg = fbSegFbPrtKVP.Key
                        equivPrt = fbSegFbPrtKVP.Value

                        If equivPrt.GlobalKey <> prtFB.GlobalKey Then 'Make sure you are not connecting with yourself
                            Dim eqPt1 As BCFlowBar.DBFlowbar.DBFBPoint = flowbar.points(equivSeg.pt1ID)
                            Dim eqPt2 As BCFlowBar.DBFlowbar.DBFBPoint = flowbar.points(equivSeg.pt2ID)
                            Dim drxEq As New BCFlowBar.EFlowBar.FBPoint(CType(eqPt2.x, Single), CType(eqPt2.y, Single), CType(eqPt2.z, Single), eqPt2.blnInOut, eqPt2.ptName)
                            Dim dlxEq As New BCFlowBar.EFlowBar.FBPoint(CType(eqPt1.x, Single), CType(eqPt1.y, Single), CType(eqPt1.z, Single), eqPt1.blnInOut, eqPt1.ptName)

                            'Check pt1Previous and pt2Previous with pt1 and pt2
                            If dlx.isSameLocation(dlxEq) Then
                                CreateConnectionWJunctionsEtc(equivPrt.lstFlowCnxPts(0), prtFB.lstFlowCnxPts(0))
                                Exit For
                            ElseIf dlx.isSameLocation(drxEq) Then
                                CreateConnectionWJunctionsEtc(equivPrt.lstFlowCnxPts(1), prtFB.lstFlowCnxPts(0))
                                Exit For
                            End If
                        End If
                    Next

                    ' A start point flagged as inlet/outlet gets a flow port unless one already
                    ' exists at that location. The port's direction follows the axis the segment
                    ' runs along, checking X, then Y, then Z.
                    If dlx.blnInletOutlet Then
                        'Inlets
                        Dim blnFoundPt As Boolean = False
                        For Each pt As BCFlowBar.EFlowBar.FBPoint In fbPoints
                            If pt.isSameLocation(dlx) Then
                                blnFoundPt = True
                                Exit For
                            End If
                        Next
                        If blnFoundPt = False Then
                            fbPoints.Add(dlx)

                            Dim fpPlnDir As BCFlowBar.EFlowBar.FBPlnDirEnum = BCFlowBar.EFlowBar.FBPlnDirEnum.Xpos
                            If dlx.X <> drx.X Then
                                fpPlnDir = BCFlowBar.EFlowBar.FBPlnDirEnum.Xpos
                            ElseIf dlx.Y <> drx.Y Then
                                fpPlnDir = BCFlowBar.EFlowBar.FBPlnDirEnum.Ypos
                            Else
                                fpPlnDir = BCFlowBar.EFlowBar.FBPlnDirEnum.Zpos
                            End If
                            ConnectToFlowPort(flowPortPrt, flowPortPrtPath, fpPlnDir, drxs, drys, prtFB.lstFlowCnxPts(0))
                        End If
                    End If

                    ' The same matching for this segment's end, attached to its second flow point.
                    For Each fbSegFbPrtKVP As KeyValuePair(Of BCFlowBar.DBFlowbar.DBFBSeg, Part) In dictFBSegFBPrt
                        equivSeg = fbSegFbPrtKVP.Key
                        equivPrt = fbSegFbPrtKVP.Value

                        If equivPrt.GlobalKey <> prtFB.GlobalKey Then 'Make sure you are not connecting with yourself
                            Dim eqPt1 As BCFlowBar.DBFlowbar.DBFBPoint = flowbar.points(equivSeg.pt1ID)
                            Dim eqPt2 As BCFlowBar.DBFlowbar.DBFBPoint = flowbar.points(equivSeg.pt2ID)
                            Dim drxEq As New BCFlowBar.EFlowBar.FBPoint(CType(eqPt2.x, Single), CType(eqPt2.y, Single), CType(eqPt2.z, Single), eqPt2.blnInOut, eqPt2.ptName)
                            Dim dlxEq As New BCFlowBar.EFlowBar.FBPoint(CType(eqPt1.x, Single), CType(eqPt1.y, Single), CType(eqPt1.z, Single), eqPt1.blnInOut, eqPt1.ptName)

                            'Check pt1Previous and pt2Previous with pt1 and pt2
                            If drx.isSameLocation(dlxEq) Then
                                CreateConnectionWJunctionsEtc(equivPrt.lstFlowCnxPts(0), prtFB.lstFlowCnxPts(1))
                                Exit For
                            ElseIf drx.isSameLocation(drxEq) Then
                                CreateConnectionWJunctionsEtc(equivPrt.lstFlowCnxPts(1), prtFB.lstFlowCnxPts(1))
                                Exit For
                            End If
                        End If
                    Next

                    If drx.blnInletOutlet Then
                        'Inlets
                        Dim blnFoundPt As Boolean = False
                        For Each pt As BCFlowBar.EFlowBar.FBPoint In fbPoints
                            If pt.isSameLocation(drx) Then
                                blnFoundPt = True
                                Exit For
                            End If
                        Next
                        If blnFoundPt = False Then
                            fbPoints.Add(drx)

                            Dim fpPlnDir As BCFlowBar.EFlowBar.FBPlnDirEnum = BCFlowBar.EFlowBar.FBPlnDirEnum.Xpos
                            If dlx.X <> drx.X Then
                                fpPlnDir = BCFlowBar.EFlowBar.FBPlnDirEnum.Xpos
                            ElseIf dlx.Y <> drx.Y Then
                                fpPlnDir = BCFlowBar.EFlowBar.FBPlnDirEnum.Ypos
                            Else
                                fpPlnDir = BCFlowBar.EFlowBar.FBPlnDirEnum.Zpos
                            End If
                            ConnectToFlowPort(flowPortPrt, flowPortPrtPath, fpPlnDir, drxf, dryf, prtFB.lstFlowCnxPts(1))
                        End If
                    End If


                    prtFB.setCnxPtReals()
                    prtFBPrevious = prtFB
                    segPrevious = seg
                    xInchPrevious = drxf
                    yInchPrevious = dryf
                Next
            Next
            Dim xValAvgModMin As Integer
            Dim xValAvgModMax As Integer
            Dim yValAvgModMin As Integer
            Dim yValAvgModMax As Integer
            ' Extent of all parts in the current model, used as the reference box for port
            ' locations.
            CMod.getXYMinMaxOfModel(xValAvgModMin, xValAvgModMax, yValAvgModMin, yValAvgModMax)


            ' Every flow port in the current model gets its location properties recomputed as
            ' percentages of that extent, ports added earlier included, and the higher-level port
            ' is updated after each property.
            For Each prt As Part In CMod.parts
                If prt.pType = PartTypeEnum.FlowPort Then
                    If TypeOf prt.graphicRep Is Part.GraphicalIcon Then
                        Dim xIconLoc As Integer = 0
                        Dim yIconLoc As Integer = 0

                        Dim icon As Part.GraphicalIcon = CType(prt.graphicRep, Part.GraphicalIcon)
                        xIconLoc = icon.xLoc
                        yIconLoc = icon.yLoc
                        icon = Nothing

                        Dim xPerc As String = GetPercentageRelativeToDimensions(xIconLoc, xValAvgModMin, xValAvgModMax)
                        Dim yPerc As String = GetPercentageRelativeToDimensions(yIconLoc, yValAvgModMin, yValAvgModMax)
                        If prt.IsUserPropInPart("X_Location") Then
                            prt.setUserPropVal("X_Location", xPerc)
                            prt.UpdateHigherLevelPort()
                        End If
                        If prt.IsUserPropInPart("Y_Location") Then
                            prt.setUserPropVal("Y_Location", yPerc)
                            prt.UpdateHigherLevelPort()
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Position of realVal within [realMin, realMax] as a percentage, so 150 in [100, 300]
        ''' gives 25. The '/' operator divides in floating point, so equal bounds give infinity or
        ''' NaN rather than an exception.
        ''' </summary>
        Public Shared Function GetPercentageRelativeToDimensions(ByVal realVal As Integer, ByVal realMin As Integer, ByVal realMax As Integer) As Double
            Dim perecentageOfDimension As Double = (realVal - realMin) * 100 / (realMax - realMin)
            Return perecentageOfDimension
        End Function

        ''' <summary>
        ''' Reads a flow-bar description file and builds its flow bars into the current model, which
        ''' is first marked as a component. The XML reader prohibits DTD processing and has no
        ''' resolver, so no external resources are fetched while parsing.
        ''' </summary>
        Public Shared Sub CreateComplexFromEFlowBars(ByVal filename As String)
            Dim efd As New BCFlowBar.EFlowBarInfo

            Dim serializer As New XmlSerializer(GetType(BCFlowBar.EFlowBarInfo))
            Dim sr As New System.IO.StreamReader(filename)
            Dim settings As New System.Xml.XmlReaderSettings()
            settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            efd = DirectCast(serializer.Deserialize(System.Xml.XmlReader.Create(sr, settings)), BCFlowBar.EFlowBarInfo)

            CMod.modelVariables.IsComponent = 1
            CreateComplexWeFlowbarsFromElectroFloModel(efd.EFlowBars)
            currDraw.draw_objects()
            MsgBox("Complex Part created")
        End Sub

        ''' <summary>
        ''' Imports an external model description into a new complex part.
        ''' CreateComplexModelSaveAndInitialize runs first, and all later steps work on CMod. The
        ''' source model's file name is recorded in the definition. Flow bars, inlets/outlets and
        ''' nodes are then built when present, the source file is packed into the package, and the
        ''' model is saved again.
        ''' </summary>
        Public Shared Sub CreateComplexFromElectroFloModel(ByVal efloInfoFileName As String, ByVal complexPartFileName As String)
            Dim efd As New BCFlowBar.EFloModel4ADFlo

            Dim serializer As New XmlSerializer(GetType(BCFlowBar.EFloModel4ADFlo))
            Dim sr As New System.IO.StreamReader(efloInfoFileName)
            Dim settings As New System.Xml.XmlReaderSettings()
            settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            efd = DirectCast(serializer.Deserialize(System.Xml.XmlReader.Create(sr, settings)), BCFlowBar.EFloModel4ADFlo)

            formSystemDisplay.CreateComplexModelSaveAndInitialize(complexPartFileName)

            CMod.complexDefinition.electrofloInfo = New GlbParts.DynaPartType.ElectroFloInformation(efd.modelFileName)

            Dim blnCreateInlet As Boolean = False
            Dim blnCreateOutlet As Boolean = False
            If efd.EFlowBars IsNot Nothing Then
                CreateComplexWeFlowbarsFromElectroFloModel(efd.EFlowBars)
            End If
            If efd.EInletsOutlets IsNot Nothing Then
                CreateInletsOutletsInComplexFromEFlo(efd.EInletsOutlets)
            End If
            If efd.ENodes IsNot Nothing Then
                CreateNodesInComplexFromEFlo(efd.ENodes)
            End If
            AddEFloFileFromEFloIfPartHasEFlo()
            SaveModel(CMod.fileName, CMod)

            currDraw.draw_objects()
            MsgBox("Complex Part created")
        End Sub

        'Return a filename that has been stripped of its invalid characters.
        Public Shared Function GetSafeFileName(ByVal fileName As String) As String
            Dim safeFileName As String = fileName

            Dim eachInvalidChar As Char

            Dim invalidChars() As Char = System.IO.Path.GetInvalidFileNameChars()

            ' Replace every invalid character in the filename with '-'
            For Each eachInvalidChar In System.IO.Path.GetInvalidFileNameChars()
                safeFileName = safeFileName.Replace(eachInvalidChar, "-"c)
            Next

            Return safeFileName
        End Function

        ''' <summary>
        ''' When the current model's type records a source model file that exists on disk, that file
        ''' is added into the model's zip package under its own part kind. Any exception is
        ''' swallowed.
        ''' </summary>
        Public Shared Sub AddEFloFileFromEFloIfPartHasEFlo()
            Try
                Dim dptCmod As DynaPartType = CMod.GetDPT
                If dptCmod.electrofloInfo IsNot Nothing AndAlso dptCmod.electrofloInfo.electrofloFileName IsNot Nothing Then
                    Dim efPath As String = dptCmod.electrofloInfo.electrofloFileName
                    If IO.File.Exists(efPath) Then
                        Dim pkgengrE As System.IO.Packaging.Package = ModZip.OpenZip(CMod.fileName)
                        ModZip.Add_ModFiletoZip(pkgengrE, efPath, ModZip.ZipPartEnum.ElectroFlo)
                        ModZip.CloseZip(pkgengrE)
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub

        'Creates a connection and Puts a flow node between pt1 and pt2 if those parts already connected to another part.
        Private Shared Sub CreateConnectionWJunctionsEtc(ByRef _cpt1 As FlowCnxPt, ByRef _cpt2 As Cnx)
            'They are connected to something
            If _cpt1.isToCnxFlowNode = False AndAlso _cpt1.cnxFlowPt IsNot Nothing Then
                ' A point already linked straight to another point gets a flow node inserted at
                ' it, so that a third link can join the node. A point already on a node joins that
                ' node, and a free point is linked directly. Links are made adjacent and never use
                ' a pipe.
                Dim fcn As FlowCnxNode = InsertCnxNode(_cpt1)
                CreateConnection(fcn, _cpt2, True, True)
            ElseIf _cpt1.cnxFlowNode IsNot Nothing Then
                Dim fcp As FlowCnxPt = _cpt1
                CreateConnection(fcp.cnxFlowNode, _cpt2, True, True)
            Else
                CreateConnection(_cpt1, _cpt2, True, True)
            End If
        End Sub



        ''' <summary>
        ''' Returns what a new link to cnxPt should attach to: the node it is already on, a newly
        ''' inserted node when it is linked straight to another point, or the point itself when it
        ''' is free.
        ''' </summary>
        Private Shared Function getCnxPt_or_CnxNode_toConnectTo(ByVal cnxPt As FlowCnxPt) As Cnx
            Dim fNode As Cnx = cnxPt
            If cnxPt.isToCnxFlowNode Then
                If cnxPt.cnxFlowNode IsNot Nothing Then
                    Return cnxPt.cnxFlowNode
                End If
            ElseIf cnxPt.cnxFlowPt IsNot Nothing Then
                Dim fcn As FlowCnxNode = InsertCnxNode(cnxPt)
                Return fcn
            End If
            Return fNode
        End Function

        ''' <summary>
        ''' Adds a flow port next to a flow point and connects them. fpDpt is ByRef and loaded on
        ''' first use, so the caller's variable caches the type. The icon is placed 30 units from
        ''' (x1Loc, y1Loc), away from the segment: left for +X, up for +Y, right for -X, down for
        ''' -Y, diagonally for Z. The port is registered with the higher-level type before it is
        ''' linked to the point or its node.
        ''' </summary>
        Private Shared Sub ConnectToFlowPort(ByRef fpDpt As DynaPartType, ByVal fpPath As String, ByVal fbSegDir As BCFlowBar.EFlowBar.FBPlnDirEnum, ByVal x1Loc As Single, ByVal y1Loc As Single, ByVal cnxPt As FlowCnxPt)
            If fpDpt Is Nothing Then
                If IO.File.Exists(fpPath) Then
                    Dim fpdctTemp As DynaComponentType = Part.DeserializeDynaComponentType(fpPath, False)
                    fpDpt = fpdctTemp.GetDPT
                Else
                    fpDpt = PartTypes.BaseTypeCreator.Create_FlowPort(fpPath)
                End If
            End If

            Dim prtInlet As Part = New Part(fpDpt)

            Dim figInlet As Part.GraphicalIcon = prtInlet.graphicRep
            figInlet.xLoc = CType(x1Loc, Integer)
            figInlet.yLoc = CType(y1Loc, Integer)
            Select Case fbSegDir
                Case BCFlowBar.EFlowBar.FBPlnDirEnum.Xneg
                    figInlet.xLoc += 30
                Case BCFlowBar.EFlowBar.FBPlnDirEnum.Xpos
                    figInlet.xLoc -= 30
                Case BCFlowBar.EFlowBar.FBPlnDirEnum.Yneg
                    figInlet.yLoc += 30
                Case BCFlowBar.EFlowBar.FBPlnDirEnum.Ypos
                    figInlet.yLoc -= 30
                Case Else
                    figInlet.xLoc -= 30
                    figInlet.yLoc -= 30
            End Select
            figInlet = Nothing
            CMod.addPart(prtInlet)

            prtInlet.setCnxPtReals()
            prtInlet.AddFlowPortForHigherLevelDPT()


            'pt1 or the flow node that pt1 is attached to is connected
            Dim fcpInletTo As Cnx = getCnxPt_or_CnxNode_toConnectTo(cnxPt)

            CreateConnection(prtInlet.lstFlowCnxPts(0), fcpInletTo)
        End Sub

        ''' <summary>
        ''' Builds a flow node from a flow point through the FlowCnxNode constructor. Returns
        ''' Nothing for Nothing or for any other connection type.
        ''' </summary>
        Public Shared Function InsertCnxNode(ByVal cnx As Cnx) As FlowCnxNode
            If cnx IsNot Nothing AndAlso TypeOf cnx Is FlowCnxPt Then
                Dim coPt As FlowCnxPt = CType(cnx, FlowCnxPt)
                Dim cn As New FlowCnxNode(coPt)
                Return cn
            End If
            Return Nothing
        End Function
#Region "Replace Part"
        ''' <summary>
        ''' Moves everything from oldPart to newPart and swaps them. Rotation is kept only when both
        ''' parts use the same image, and position and size are copied across icon, flow and
        ''' resistance graphics. Connection points are rewired by index, ignoring points beyond the
        ''' smaller count. User properties with the same name and unit type keep their old value and
        ''' unit. oldPart is deleted, and newPart goes to the old parent part or model.
        ''' </summary>
        Private Shared Function ReplacePartHelper(ByVal newPart As Part, ByVal oldPart As Part, ByVal objType As String) As Part
            newPart.imgLocation = GlbInterfaceSetup.iSetup.getDynaPartType(objType).imgLocation

            Dim blnImgSame As Boolean = False
            If newPart.imgLocation = oldPart.imgLocation Then
                blnImgSame = True
                newPart.rotateFlip = oldPart.rotateFlip
            End If


            Dim width As Integer
            Dim height As Integer
            Dim x1Loc As Integer
            Dim x2Loc As Integer
            Dim y1Loc As Integer
            Dim y2Loc As Integer
            If TypeOf oldPart.graphicRep Is Part.GraphicalIcon Then
                Dim gi As Part.GraphicalIcon = CType(oldPart.graphicRep, Part.GraphicalIcon)
                x1Loc = gi.xLoc
                y1Loc = gi.yLoc
                x2Loc = gi.xLoc + gi.width
                y2Loc = gi.yLoc + gi.height
                width = gi.width
                height = gi.height
                gi = Nothing
            ElseIf TypeOf oldPart.graphicRep Is Part.GraphicalFlow Then
                Dim gl As Part.GraphicalFlow = CType(oldPart.graphicRep, Part.GraphicalFlow)
                x1Loc = gl.x1Loc
                y1Loc = gl.y1Loc
                x2Loc = gl.x2Loc
                y2Loc = gl.y2Loc
                gl = Nothing
            ElseIf TypeOf oldPart.graphicRep Is Part.GraphicalResist Then
                Dim gr As Part.GraphicalResist = CType(oldPart.graphicRep, Part.GraphicalResist)
                x1Loc = gr.x1Loc
                y1Loc = gr.y1Loc
                x2Loc = gr.x2Loc
                y2Loc = gr.y2Loc
                gr = Nothing
            End If

            If TypeOf newPart.graphicRep Is Part.GraphicalIcon Then
                Dim gi As Part.GraphicalIcon = CType(newPart.graphicRep, Part.GraphicalIcon)
                gi.xLoc = x1Loc
                gi.yLoc = y1Loc
                ' The old size is applied only when the new icon's width equals the old width or
                ' the old height. Otherwise the new icon keeps its own size.
                If gi.width = width OrElse gi.width = height Then
                    gi.width = width
                    gi.height = height
                End If

                gi = Nothing
            ElseIf TypeOf newPart.graphicRep Is Part.GraphicalFlow Then
                Dim gf As Part.GraphicalFlow = CType(newPart.graphicRep, Part.GraphicalFlow)
                gf.x1Loc = x1Loc
                gf.y1Loc = y1Loc
                gf.x2Loc = x2Loc
                gf.y2Loc = y2Loc
                gf.SnapLocs()
                gf = Nothing
            ElseIf TypeOf newPart.graphicRep Is Part.GraphicalResist Then
                Dim gr As Part.GraphicalResist = CType(newPart.graphicRep, Part.GraphicalResist)
                gr.x1Loc = x1Loc
                gr.y1Loc = y1Loc
                gr.x2Loc = x2Loc
                gr.y2Loc = y2Loc
                gr.SnapLocs()
                gr = Nothing
            End If

            'connect flow pts
            For prtCntr As Integer = 0 To oldPart.lstFlowCnxPts.Count - 1
                If prtCntr >= newPart.lstFlowCnxPts.Count Then Exit For
                Dim pt As FlowCnxPt = oldPart.lstFlowCnxPts(prtCntr)
                ' A point on a node is taken off that node, and the node is linked to the new
                ' point. A point linked to another point has that link recreated on the new point.
                ' The old reference is cleared afterwards; no pipe is inserted and the old
                ' adjacency is kept.
                If pt.isToCnxFlowNode Then
                    If pt.cnxFlowNode IsNot Nothing Then
                        Dim cagr As FlowCnxNode = pt.cnxFlowNode
                        cagr.flowCnxPts.Remove(pt)
                        CreateConnection(cagr, newPart.lstFlowCnxPts(prtCntr), True, pt.isAdjacent)
                        pt.cnxFlowNode = Nothing
                    End If
                Else
                    If pt.cnxFlowPt IsNot Nothing Then
                        CreateConnection(newPart.lstFlowCnxPts(prtCntr), pt.cnxFlowPt, True, pt.isAdjacent)

                        oldPart.lstFlowCnxPts(prtCntr).cnxFlowPt = Nothing
                    End If
                End If
            Next
            ' Positions are recomputed once all flow links have moved to the new part.
            newPart.setCnxPtReals()


            'connect thermal part pts
            For prtCntr As Integer = 0 To oldPart.lstThermPartPts.Count - 1
                If newPart.lstThermPartPts.Count > prtCntr Then
                    Dim pt As ThermalCnxPartPt = oldPart.lstThermPartPts(prtCntr)
                    ' Resistance links are walked backwards because each iteration removes the
                    ' current link from the list being walked.
                    For i As Integer = pt.thermalCnxResPts.Count - 1 To 0 Step -1
                        Dim tres As ThermalCnxResPt = pt.thermalCnxResPts(i)
                        tres.thermCnxPartPt.thermalCnxResPts.Remove(tres)
                        tres.thermCnxPartPt = Nothing
                        CreateConnection(tres, newPart.thermCnxPartPts(prtCntr))
                    Next
                End If
            Next
            'connect thermal pipe pts
            For prtCntr As Integer = 0 To oldPart.lstThermPipePts.Count - 1
                If newPart.lstThermPipePts.Count > prtCntr Then
                    Dim pt As ThermalPipePt = oldPart.lstThermPipePts(prtCntr)
                    For i As Integer = pt.thermalCnxResPts.Count - 1 To 0 Step -1
                        Dim tres As ThermalCnxResPt = pt.thermalCnxResPts(i)
                        tres.thermPipeNode.thermalCnxResPts.Remove(tres)
                        tres.thermPipeNode = Nothing
                        CreateConnection(newPart.lstThermPipePts(prtCntr), tres)
                    Next
                End If
            Next


            For prtCntr As Integer = 0 To oldPart.lstThermResPts.Count - 1

                If newPart.lstThermResPts.Count > prtCntr Then
                    Dim res As ThermalCnxResPt = oldPart.lstThermResPts(prtCntr)
                    If res.isThermPipeNode Then
                        If res.thermPipeNode IsNot Nothing Then
                            Dim tp As ThermalPipePt = res.thermPipeNode
                            res.thermPipeNode.thermalCnxResPts.Remove(res)
                            res.thermPipeNode = Nothing
                            CreateConnection(newPart.lstThermResPts(prtCntr), tp)
                        End If
                    Else
                        If res.thermCnxPartPt IsNot Nothing Then
                            Dim tpp As ThermalCnxPartPt = res.thermCnxPartPt
                            res.thermCnxPartPt.thermalCnxResPts.Remove(res)
                            res.thermCnxPartPt = Nothing
                            CreateConnection(newPart.lstThermResPts(prtCntr), tpp)
                        End If
                    End If

                End If
            Next

            ' User properties are matched by name, ignoring case, and copied only when the unit
            ' types agree, so a value is never read in a different kind of unit.
            Dim c_uprops As List(Of GlbParts.UserProp) = oldPart.userProps
            For Each cup As GlbParts.UserProp In newPart.userProps
                If ObjectExistsInList(cup.name, c_uprops) Then
                    Dim c_up As GlbParts.UserProp = getUPropFromList(cup.name, c_uprops)
                    If c_up.unitType = cup.unitType Then
                        cup.value = c_up.value
                        cup.unitUsed = c_up.unitUsed
                        If cup.prtProp IsNot Nothing AndAlso c_up.prtProp IsNot Nothing Then
                            cup.prtProp.value = c_up.prtProp.value
                            cup.prtProp.setUnit(c_up.prtProp.getUnit)
                        End If
                    End If
                End If
            Next
            ' The parent and the model are read before Delete, so the new part can be placed where
            ' the old one was.
            Dim parPart As Part = oldPart.parentPart
            Dim model As GlbModel.Model = oldPart.ParentModel()

            oldPart.Delete()
            newPart.parentPart = parPart
            If parPart IsNot Nothing Then
                parPart.AddPart(newPart)
            Else
                model.addPart(newPart)
            End If

            Return newPart
        End Function

        ''' <summary>
        ''' Replaces oldPart with a copy of copyPart under the old key. Complex parts are copied
        ''' with Copy and other parts are built with the copy constructor.
        ''' </summary>
        Public Shared Function replacePart(ByVal oldPart As Part, ByVal copyPart As Part) As Part
            Dim objType As String = copyPart.DP_Type.id
            Dim prtNew As Part
            If copyPart.pType = PartTypeEnum.Complex Then
                prtNew = copyPart.Copy(oldPart.Key)
            Else
                prtNew = New Part(copyPart, oldPart.Key)
            End If
            Return ReplacePartHelper(prtNew, oldPart, objType)
        End Function

        ''' <summary>
        ''' Adds a part to the object being edited: the modifying part when one is set, otherwise
        ''' the modifying model. Pipes, resistances and ports created by the helpers above all go
        ''' through here.
        ''' </summary>
        Public Shared Sub AddPart(ByVal prt As Part)
            Dim partMod_ As Part = GlbMain.ModifyingPart
            If partMod_ Is Nothing Then
                GlbMain.ModifyingModel.addPart(prt)
            Else
                partMod_.AddPart(prt)
            End If
        End Sub

        ''' <summary>
        ''' Moves each part by (x, y) and redraws once. The arrow-key helpers below move by one
        ''' unit.
        ''' </summary>
        Public Shared Sub MoveParts(ByVal lstParts As List(Of Part), ByVal x As Integer, ByVal y As Integer)
            For Each prt As Part In lstParts
                prt.Move(x, y)
            Next
            currDraw.draw_objects()
        End Sub

        Public Shared Sub MovePartsUp(ByVal lstParts As List(Of Part))
            MoveParts(lstParts, 0, -1)
        End Sub
        Public Shared Sub MovePartsDown(ByVal lstParts As List(Of Part))
            MoveParts(lstParts, 0, 1)
        End Sub
        Public Shared Sub MovePartsLeft(ByVal lstParts As List(Of Part))
            MoveParts(lstParts, -1, 0)
        End Sub
        Public Shared Sub MovePartsRight(ByVal lstParts As List(Of Part))
            MoveParts(lstParts, 1, 0)
        End Sub

        ''' <summary>
        ''' Replaces oldPart with a new part of type objType under the same key. Flow and thermal
        ''' port types are refused with a message, and oldPart is returned unchanged, when the
        ''' object being edited is a top-level regular model. The selection is cleared after a
        ''' replacement.
        ''' </summary>
        Public Shared Function replacePart(ByVal oldPart As Part, ByVal objType As String) As Part
            Dim prtNew As Part = New Part(objType, oldPart.Key)
            If prtNew.pType = PartTypeEnum.FlowPort OrElse prtNew.pType = PartTypeEnum.ThermalPort Then
                Dim mp As Part = ModifyingPart
                If mp Is Nothing AndAlso ModifyingModel.modelVariables.IsComponent = 0 Then
                    MsgBox("Flow port and Thermal Port parts are for complex parts, not regular models.")
                    Return oldPart
                End If
            End If

            Dim newPart As Part = ReplacePartHelper(prtNew, oldPart, objType)
            currDraw.Clear_Selected()
            Return newPart
        End Function


#End Region

#Region "Windows"
        ''' <summary>
        ''' Sizes the window's canvas, lays out its resize panels, makes it the current draw window
        ''' and its part the edited object, then draws. The globals are set before drawing.
        ''' </summary>
        Public Shared Sub SetDrawWindAndSizeIt(ByVal drw_ As ctlDrawWindow, ByVal canvHeight As Integer, ByVal canvWidth As Integer)
            drw_.picbox.Height = canvHeight
            drw_.picbox.Width = canvWidth
            drw_.PositionResizePanels(False, False)
            DrawWindowPicBox = drw_.picbox
            DrawWindow_ = drw_
            SetModifyingObject(drw_.windowPart)
            drw_.draw.draw_objects()
        End Sub
#End Region

#Region "Solver Variables"
        ''' <summary>
        ''' Finds the part a solver variable term refers to. Terms take the form code$globalKey, so
        ''' "TMPF$1.2" gives part "1.2", while TIME and ITER have no part and give Nothing. Any
        ''' other term needs a '$'. A key that cannot be found is logged to inp's error list when
        ''' inp is given, and Nothing is returned.
        ''' </summary>
        Public Shared Function GetPartOfSolverVarTerm(ByVal term As String, ByVal inp As GlbRun.clsInput) As Part
            Dim prt As Part = Nothing
            Select Case term
                Case Else
                    Dim strs() As String = term.Split("$")
                    Select Case strs(0)
                        Case "TIME", "ITER" 'Time and iteration are not stored in part. Do nothing.
                        Case Else
                            Dim prtKey As String = strs(1)
                            Try
                                prt = CMod.getPartWGlobalKey(prtKey)
                            Catch ex As Exception
                                If inp IsNot Nothing Then
                                    inp.lstErrors.Add(New GlbRun.clsInput.PartMsg("Solver Variable references part that doesn't exist. < " & prtKey & " >. ", prt))
                                End If

                            End Try
                    End Select
            End Select
            Return prt
        End Function
#End Region

        ''' <summary>
        ''' Selects a part only when it is a direct child of the object being edited. At model level
        ''' that means a key without '.'. Inside a part with key "3", "3.5" qualifies but "3.5.1"
        ''' does not.
        ''' </summary>
        Public Shared Sub setPartSelectedIfOnRightModel(ByVal prt As Part)
            If ModifyingPart Is Nothing Then
                If Not prt.GlobalKey.Contains(".") Then
                    currDraw.partSelected = prt
                    currDraw.draw_selected()
                End If
            Else
                Dim modPartGKey As String = ModifyingPart.GlobalKey
                Dim prtGKey As String = prt.GlobalKey
                If prtGKey.StartsWith(modPartGKey) Then
                    prtGKey = prtGKey.Remove(0, modPartGKey.Length)
                    If prtGKey.Length > 1 Then
                        prtGKey = prtGKey.Remove(0, 1)
                        If (Not prtGKey.Contains(".")) Then
                            currDraw.partSelected = prt
                            currDraw.draw_selected()
                        End If
                    End If
                End If

            End If
        End Sub

        'Get tables from an expression
        Public Shared Function getTablesFromExpression(ByVal exp As String, ByVal prt As Part) As List(Of GlbVariation.Table)
            ' Collects the tables named by each T#name[...] reference, from left to right. Names
            ' containing "P#" are looked up in the part's type, names containing "M#" in the model
            ' the part links to, and others in the current model; getObjectFromList throws for a
            ' name it cannot find. Each pass cuts exp after the first ']'.
            Dim tables As New List(Of GlbVariation.Table)
            Dim expr As String = ""
            While exp.Contains("T#")
                Dim tablenameIndex As Integer = exp.IndexOf("T#") + 2
                Dim index1 As Integer = exp.IndexOf("["c)
                Dim index2 As Integer = exp.IndexOf("]"c)
                expr &= exp.Substring(0, tablenameIndex - 2)

                Dim tablename As String = exp.Substring(tablenameIndex, index1 - tablenameIndex)
                Dim variable As String = exp.Substring(index1 + 1, index2 - index1 - 1)

                Dim table As GlbVariation.Table = Nothing
                If tablename.Contains("P#") Then
                    table = DirectCast(getObjectFromList(tablename, prt.DP_Type.tables), GlbVariation.Table)
                ElseIf tablename.Contains("M#") Then
                    If TypeOf prt.partTypeLink Is GlbModel.Model Then
                        Dim dc As GlbModel.Model = CType(prt.partTypeLink, GlbModel.Model)
                        table = CType(getObjectFromList(tablename, dc.tables), GlbVariation.Table)
                        dc = Nothing
                    End If
                Else
                    table = CType(getObjectFromList(tablename, CMod.tables), GlbVariation.Table)
                End If

                If table IsNot Nothing Then
                    tables.Add(table)
                End If

                exp = exp.Substring(index2 + 1)
            End While

            exp = expr & exp
            Return tables
        End Function


        ''' <summary>
        ''' Hides the variation, parameter, run and results menus while a component is being edited,
        ''' and shows them otherwise.
        ''' </summary>
        Public Shared Sub SwitchComponentMode(ByVal isComponent As Boolean)
            formSystemDisplay.VariationToolStripMenuItem.Visible = Not isComponent
            formSystemDisplay.ParametersToolStripMenuItem.Visible = Not isComponent
            formSystemDisplay.RunToolStripMenuItem.Visible = Not isComponent
            formSystemDisplay.ResultsToolStripMenuItem.Visible = Not isComponent

        End Sub

        ''' <summary>
        ''' Sets the part being edited. Nothing means the modifying model itself is edited, which is
        ''' how AddPart chooses its target.
        ''' </summary>
        Public Shared Sub SetModifyingObject(ByVal prt As Part)
            GlbMain.ModifyingPart = prt
        End Sub



#Region "ErrorCheck"
        ''' <summary>
        ''' Throws for names containing a space, '#', '$', or any operator, bracket, '.', ',' or
        ''' '&amp;'; the message for the last group lists all of those characters. These are
        ''' characters the evaluator, table references and global keys use as syntax.
        ''' </summary>
        Public Shared Sub ErrorCheckName(ByVal name As String)
            Dim msg As String = "Error with name < " & name & " >. May not contain "
            If name.Contains(" ") Then
                Throw New Exception(msg & "spaces.")
            End If
            If name.Contains("#") Then
                Throw New Exception(msg & "# symbol.")
            End If
            If name.Contains("$") Then
                Throw New Exception(msg & "$ symbol.")
            End If
            Dim frbdnChrctr As String = "+-/\*()[]^.,<>=%&"
            For i As Integer = 0 To frbdnChrctr.Length - 1
                If name.Contains(frbdnChrctr(i)) Then
                    Throw New Exception(msg & frbdnChrctr)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Throws when a file name contains any character in the forbidden list, and the message
        ''' lists them all.
        ''' </summary>
        Public Shared Sub ErrorCheckFileName(ByVal filename As String)
            Dim msg As String = "Error with name < " & filename & " >. May not contain "
            Dim frbdnChrctr As String
            Dim quote As String = ChrW(34) 'double quote
            frbdnChrctr = "\/:*?" & quote & "<>|"
            For i As Integer = 0 To frbdnChrctr.Length - 1
                If filename.Contains(frbdnChrctr(i)) Then
                    Throw New Exception(msg & frbdnChrctr)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Finds the draw window currently shown and, if there is one, makes it current, makes its
        ''' part the edited object, and redraws.
        ''' </summary>
        Public Shared Function GetAndSetCurrentDrawWindow(ByVal ctlCmp As ctlComplexPart) As ctlDrawWindow
            Dim drw As ctlDrawWindow = Nothing
            drw = GetCurrentDrawWindow(ctlCmp)
            If drw IsNot Nothing Then
                DrawWindowPicBox = drw.picbox
                DrawWindow_ = drw
                SetModifyingObject(drw.windowPart)
                drw.draw.draw_objects()
            End If
            Return drw
        End Function

        ''' <summary>
        ''' Walks down to the draw window on screen. Without a complex-part control it starts from
        ''' the active document: a draw window is returned directly and a complex-part control is
        ''' searched recursively. Inside a complex-part control, the display tab gives its own
        ''' window, a tab holding a nested control is searched, and any other tab falls back to the
        ''' display tab. Returns Nothing when no document is active.
        ''' </summary>
        Public Shared Function GetCurrentDrawWindow(ByVal ctlCmp As ctlComplexPart) As ctlDrawWindow
            Dim displayedDrawWindow As ctlDrawWindow = Nothing
            If ctlCmp Is Nothing Then 'accessed through formSystemDisplay
                Dim dc As WeifenLuo.WinFormsUI.Docking.DockContent = formSystemDisplay.DockPanel1.ActiveDocument
                If dc IsNot Nothing Then
                    If dc.Controls.Count > 0 Then
                        If TypeOf dc.Controls(0) Is ctlDrawWindow Then
                            displayedDrawWindow = DirectCast(dc.Controls(0), ctlDrawWindow)
                        ElseIf TypeOf dc.Controls(0) Is ctlComplexPart Then
                            ctlCmp = CType(dc.Controls(0), ctlComplexPart)
                            displayedDrawWindow = GetCurrentDrawWindow(ctlCmp)

                        End If
                    End If
                End If
            Else
                Dim isDrawWindow As Boolean = False
                If ReferenceEquals(ctlCmp.tabDisplay, ctlCmp.TabControl1.SelectedTab) Then
                    isDrawWindow = True
                    displayedDrawWindow = CType(ctlCmp.tabDisplay.Controls.Item(0), ctlDrawWindow)
                Else
                    Dim tp As TabPage = ctlCmp.TabControl1.SelectedTab
                    If tp IsNot Nothing AndAlso TypeOf tp.Controls.Item(0) Is ctlComplexPart Then
                        Dim newCtlCmp As ctlComplexPart = CType(tp.Controls.Item(0), ctlComplexPart)
                        displayedDrawWindow = GetCurrentDrawWindow(newCtlCmp)
                    Else
                        isDrawWindow = True
                        displayedDrawWindow = CType(ctlCmp.tabDisplay.Controls.Item(0), ctlDrawWindow)
                    End If
                End If
            End If
            Return displayedDrawWindow
        End Function

        ''' <summary>
        ''' Opens the inner model of a complex part. A top-level part of a non-component model opens
        ''' in a dock, reusing one keyed by its global key. A nested part, or one at the top of a
        ''' component model, opens as a tab in its parent's complex-part control, keyed by the
        ''' parent's global key or "0", and an existing tab is reused. The draw window is sized to
        ''' the inner canvas and made current.
        ''' </summary>
        Public Shared Sub OpenComplexSubModel(ByVal prt As Part, ByVal tabToOpen As ctlComplexPart.TabOfControl, ByVal propertyName As String)
            If prt IsNot Nothing AndAlso TypeOf prt.partTypeLink Is GlbModel.Model Then
                Dim dc As GlbModel.Model = CType(prt.partTypeLink, GlbModel.Model)
                Dim blnOpenDock As Boolean = False
                Dim parentPartKey As String = "0"
                If prt.parentPart IsNot Nothing Then
                    blnOpenDock = False
                    parentPartKey = prt.parentPart.GlobalKey
                Else
                    If prt.ParentModel.modelVariables.IsComponent = 1 Then
                        blnOpenDock = False
                        parentPartKey = "0"
                    Else
                        blnOpenDock = True
                    End If
                End If
                If blnOpenDock Then
                    If drawWindows.docks.ContainsKey(prt.GlobalKey) Then ' Opens new dock if not already
                        Dim dock As WeifenLuo.WinFormsUI.Docking.DockContent = drawWindows.docks(prt.GlobalKey)
                        dock.Show()
                        Dim cp As ctlComplexPart = drawWindows.GetCmplxPrt(prt.GlobalKey)
                        If cp IsNot Nothing Then 'Make sure is complex part
                            cp.ShowTab(tabToOpen, propertyName)
                        End If

                    Else

                        Dim cpCtl As New ctlComplexPart() 'complex part control
                        cpCtl.setDCTandPart(prt, prt.partTypeLink)

                        Dim drw As New ctlDrawWindow(prt.partTypeLink, prt)
                        cpCtl.tabDisplay.Controls.Add(drw)

                        Dim docDW As WeifenLuo.WinFormsUI.Docking.DockContent = GlbDocks.DockManager.ShowDockedCtl(cpCtl, prt.DP_Type.name, GlbDocks.DockContentType.DrawWindow, Nothing)
                        drawWindows.AddDock(docDW, prt.GlobalKey)
                        drawWindows.AddCmpxPartControl(cpCtl, prt.GlobalKey)

                        drw.dck = docDW
                        cpCtl.ShowTab(tabToOpen, propertyName)
                        SetDrawWindAndSizeIt(drw, dc.modelVariables.CanvasHeight, dc.modelVariables.CanvasWidth)
                    End If

                Else 'Open Tab
                    Dim cpTp As TabPage = Nothing
                    Dim drw As ctlDrawWindow = Nothing
                    ' The parent's control must already be open, which is why
                    ' OpenParentsPartThenMe_Complex opens the ancestors first.
                    Dim cpParent As ctlComplexPart = drawWindows.GetCmplxPrt(parentPartKey)
                    Dim cpCtl As ctlComplexPart = drawWindows.GetCmplxPrt(prt.GlobalKey)
                    If cpCtl IsNot Nothing Then
                        Dim tp As TabPage = cpCtl.tabDisplay
                        drw = CType(tp.Controls.Item(0), ctlDrawWindow)

                        cpTp = CType(cpCtl.Parent, TabPage)
                        cpCtl.ShowTab(tabToOpen, propertyName)
                    Else
                        Dim cpCtl_d As New ctlComplexPart
                        cpCtl_d.Dock = DockStyle.Fill
                        cpCtl_d.setDCTandPart(prt, prt.partTypeLink)

                        drw = New ctlDrawWindow(prt.partTypeLink, prt)
                        cpCtl_d.tabDisplay.Controls.Add(drw)
                        drawWindows.AddCmpxPartControl(cpCtl_d, prt.GlobalKey)
                        cpCtl_d.ShowTab(tabToOpen, propertyName)
                        Dim tabName As String = ""
                        tabName = getPartName(prt)
                        If tabName = "" Then
                            tabName = prt.GlobalKey
                        End If
                        cpTp = New TabPage(tabName)
                        cpTp.Controls.Add(cpCtl_d)
                        cpParent.TabControl1.TabPages.Add(cpTp)
                    End If
                    cpParent.TabControl1.SelectedTab = cpTp
                    SetDrawWindAndSizeIt(drw, dc.modelVariables.CanvasHeight, dc.modelVariables.CanvasWidth)
                End If
                dc = Nothing
            End If
        End Sub

        'Opens regular part in a new dock
        Public Shared Sub OpenRegularDefinition(ByVal prt As Part, ByVal tabOfCtl As ctlRegularPart.TabOfControl, ByVal propertyName As String)
            ' Same dock-or-tab rule as OpenComplexSubModel, applied to a regular part shown in a
            ' regular-part control with no draw window. A Nothing part is ignored, and for the tab
            ' case the parent's complex-part control must already be open.
            If prt IsNot Nothing Then
                Dim blnOpenDock As Boolean = False
                Dim parentPartKey As String = "0"
                If prt.parentPart IsNot Nothing Then
                    blnOpenDock = False
                    parentPartKey = prt.parentPart.GlobalKey
                Else
                    If prt.ParentModel.modelVariables.IsComponent = 1 Then
                        blnOpenDock = False
                        parentPartKey = "0"
                    Else
                        blnOpenDock = True
                    End If
                End If
                If blnOpenDock Then 'Opens new dock
                    If drawWindows.docks.ContainsKey(prt.GlobalKey) Then
                        Dim dock As WeifenLuo.WinFormsUI.Docking.DockContent = drawWindows.docks(prt.GlobalKey)
                        dock.Show()
                        Dim rp As ctlRegularPart = drawWindows.GetRegPrt(prt.GlobalKey)
                        If rp IsNot Nothing Then
                            rp.ShowTab(tabOfCtl, propertyName)
                        End If
                    Else

                        Dim rpCtl As New ctlRegularPart() 'regular part control
                        rpCtl.setDCTandPart(prt, prt.partTypeLink)

                        Dim docRP As WeifenLuo.WinFormsUI.Docking.DockContent = GlbDocks.DockManager.ShowDockedCtl(rpCtl, prt.DP_Type.name, GlbDocks.DockContentType.DrawWindow, Nothing)

                        drawWindows.AddDock(docRP, prt.GlobalKey)
                        drawWindows.AddRegPartControl(rpCtl, prt.GlobalKey)

                        rpCtl.ShowTab(tabOfCtl, propertyName)
                    End If
                Else
                    Dim regTp As TabPage = Nothing
                    Dim drw As ctlDrawWindow = Nothing
                    Dim cpCtl As ctlComplexPart = drawWindows.GetCmplxPrt(parentPartKey)
                    Dim rpCtl As ctlRegularPart = drawWindows.GetRegPrt(prt.GlobalKey)
                    If rpCtl IsNot Nothing Then
                        regTp = CType(rpCtl.Parent, TabPage)
                        rpCtl.ShowTab(tabOfCtl, propertyName)
                    Else
                        Dim ctlCmp_d As New ctlRegularPart
                        ctlCmp_d.Dock = DockStyle.Fill
                        ctlCmp_d.setDCTandPart(prt, prt.partTypeLink)
                        drawWindows.AddRegPartControl(ctlCmp_d, prt.GlobalKey)
                        Dim tabName As String = ""
                        tabName = getPartName(prt)
                        If tabName = "" Then
                            tabName = prt.GlobalKey
                        End If
                        regTp = New TabPage(tabName)
                        regTp.Controls.Add(ctlCmp_d)
                        ctlCmp_d.ShowTab(tabOfCtl, propertyName)
                        cpCtl.TabControl1.TabPages.Add(regTp)
                    End If
                    cpCtl.TabControl1.SelectedTab = regTp
                End If
            End If
        End Sub

        ''' <summary>
        ''' Opens every ancestor from the top down, complex or regular as each one is, leaving their
        ''' tabs as they were, and then opens prt on the requested tab. This order makes each
        ''' parent's control exist before the child's tab is added to it.
        ''' </summary>
        Public Shared Sub OpenParentsPartThenMe_Reg(ByVal prt As Part, ByVal tabOfCtl As ctlRegularPart.TabOfControl, ByVal propertyName As String)
            Dim parPart As Part = prt.parentPart
            If parPart IsNot Nothing Then
                If parPart.pType = PartTypeEnum.Complex Then
                    OpenParentsPartThenMe_Complex(parPart, ctlComplexPart.TabOfControl.AsIs, "")
                Else
                    OpenParentsPartThenMe_Reg(parPart, ctlRegularPart.TabOfControl.AsIs, "")
                End If
            End If

            OpenRegularDefinition(prt, tabOfCtl, propertyName)
        End Sub

        ''' <summary>
        ''' Complex-part counterpart of OpenParentsPartThenMe_Reg: ancestors open first, then this
        ''' part's inner model opens on the requested tab.
        ''' </summary>
        Public Shared Sub OpenParentsPartThenMe_Complex(ByVal prt As Part, ByVal tabOfCtl As ctlComplexPart.TabOfControl, ByVal propertyName As String)
            Dim parPart As Part = prt.parentPart
            If parPart IsNot Nothing Then
                If parPart.pType = PartTypeEnum.Complex Then
                    OpenParentsPartThenMe_Complex(parPart, ctlComplexPart.TabOfControl.AsIs, "")
                Else
                    OpenParentsPartThenMe_Reg(parPart, ctlRegularPart.TabOfControl.AsIs, "")
                End If
            End If

            OpenComplexSubModel(prt, tabOfCtl, propertyName)
        End Sub

#End Region

#Region "Key Hander"
        ''' <summary>
        ''' Delete removes the selection, and the arrow keys move the selected parts by one unit.
        ''' </summary>
        Public Shared Sub DrawWindowKeyEvents(ByVal e As System.Windows.Forms.KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Delete
                    currDraw.DeleteSelected()
                Case Keys.Up
                    MovePartsUp(currDraw.lstPartsSelected)
                Case Keys.Down
                    MovePartsDown(currDraw.lstPartsSelected)
                Case Keys.Left
                    MovePartsLeft(currDraw.lstPartsSelected)
                Case Keys.Right
                    MovePartsRight(currDraw.lstPartsSelected)
            End Select
        End Sub
#End Region

#Region "Online Parts"
        ''' <summary>
        ''' Hands the file to the online parts module for upload.
        ''' </summary>
        Public Shared Sub UploadFile(ByVal filename As String)
            GlbOnlineParts.UploadPartFile(filename)
        End Sub

#End Region


    End Class
End Module
