Option Explicit On

Imports System.IO


''' <summary>
''' Caught failures fill ErrorParameter and call ProcessErrorMessage, which ends the program. A
''' routine that returns normally has done its job, apart from exceptions it does not catch, which
''' pass to the caller.
''' </summary>
Module FileUtilities

    '********************************************************************************************************************
    '** Procedures opens the designated file for input
    '**   Inputs: Filename
    '**   Output: an open StreamReader FileStream
    '**   Inputs, Outputs and uses the ErrorParameters() Array
    '*********************************************************************************************************************
    Public Sub OpenInputFile(ByVal OIFFilename As String, ByRef OIFFileStream As StreamReader)

        Try
            ' OpenText opens the file for UTF-8 reading. On failure the program ends, so a caller
            ' never gets back an unset reader.
            OIFFileStream = File.OpenText(OIFFilename)

        Catch ex As Exception
            ErrorParameter(1).ParamName = "OIFFilename"
            ErrorParameter(1).ParamValue = OIFFilename

            ProcessErrorMessage("Procedure OpenInputFile", ex.Message)
        End Try

    End Sub


    '********************************************************************************************************************
    '** Procedures opens the designated file for output / appending
    '**   Inputs: Filename, Create or Append flag
    '**   Output: an open StreamWriter FileStream
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '*********************************************************************************************************************
    Public Sub OpenOutputFile(ByVal OOFFileType As String, ByVal OOFFilename As String, ByRef OOFFileStream As StreamWriter)

        ' Only the exact uppercase strings "CREATE" and "APPEND" pass the check below. Any other
        ' value, such as "create", shows a message and ends the program before any file is
        ' touched. This flag becomes True only after an open succeeds.
        Dim OOFFileIsNowUnlocked As Boolean
        Dim OOFRetryCount As Integer

        'Initialise Variables
        OOFFileIsNowUnlocked = False
        OOFRetryCount = 0

        'Check that the CreateOrAppend variable is set to Create or Append, and then open the output file
        If OOFFileType <> "CREATE" And OOFFileType <> "APPEND" Then
            'End the program if incorrect variable passed
            MsgBox("INVALID OOFFileType parameter")
            End
        End If

        'Open the output file - loop control reads, "Create the file UNLESS a file lock error is presented; in which
        '   case, wait briefly to let the system process finish, 
        '   then try AGAIN to open the file. Repeat (up to 100 times) until the file error no longer exists "
        'This catches any circumstances, including virus-checkers holding the file in use, where there is a locking error.
        Do While OOFFileIsNowUnlocked = False
            ' Only a plain IOException, the lock error, is retried, up to 100 times (about a second).
            ' The loop ends on success, or when any other exception, such as a missing folder
            ' (DirectoryNotFoundException), or a lock that outlasts the retries leaves the routine
            ' for the caller.
            Try
                'Create / Append directive
                If OOFFileType = "CREATE" Then
                    ' CreateText empties an existing file or creates a new one.
                    OOFFileStream = File.CreateText(OOFFilename)
                Else
                    ' AppendText creates a missing file; otherwise new lines go after the existing
                    ' content.
                    OOFFileStream = File.AppendText(OOFFilename)
                End If
                'Set flag and exit the loop
                OOFFileIsNowUnlocked = True
            'Catch the File lock I/O exception
            Catch ex As IOException When ex.GetType() Is GetType(IOException) And OOFRetryCount < 100
                'Pause briefly to permit a virus-checker / antivirus system scan to complete its job
                Sleep(10)
                OOFRetryCount = OOFRetryCount + 1
            End Try
        Loop
    End Sub

    '********************************************************************************************************************
    '** Procedures close the designated file for input
    '**   Inputs: Reference to an "open" StreamReader variable
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '*********************************************************************************************************************
    Public Sub CloseInputFileStream(ByRef CIFSFileStream As StreamReader)

        Try
            ' A reader that is Nothing raises NullReferenceException here, which is reported and
            ' ends the program.
            CIFSFileStream.Close()
        Catch ex As Exception
            ErrorParameter(1).ParamName = "CloseInputFileStream"
            ErrorParameter(1).ParamValue = ""

            ProcessErrorMessage("CloseInputFileStream - Close input filestream", ex.Message)
        End Try

    End Sub

    '*******************************************************************************************************************
    '** Procedure closes the designated file for output / appending
    '**   Inputs: Reference to an "open" StreamWriter variable
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '*********************************************************************************************************************
    Public Sub CloseOutputFileStream(ByRef COFSFileStream As StreamWriter)

        Try
            ' StreamWriter holds written lines in a buffer that Close flushes, so a write failure
            ' may surface here rather than in WriteOutputLine. A writer that is Nothing raises
            ' here just as a reader does.
            COFSFileStream.Close()
        Catch ex As Exception
            ErrorParameter(1).ParamName = "CloseOutputFileStream"
            ErrorParameter(1).ParamValue = ""

            ProcessErrorMessage("CloseOutputFileStream - Close output filestream", ex.Message)
        End Try

    End Sub


    '********************************************************************************************************************
    '** Procedures creates and returns (by reference) a temporary filename 
    '**   Input: GTFFilename
    '**   Output: temporary filename GTFFilename
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '*********************************************************************************************************************
    Public Sub GetTemporaryFilename(ByRef GTFFilename As String)

        'Path.GetTempFileName performs the following functions
        '   1. Automatically generates a unique temp filename
        '   2. Creates an empty file using the above filename in the TEMP directory, like "...\Temp\tmp9932.tmp"
        '   3. RETURNS THE FULL FILE NAME of the file in a string variable

        Try
            ' GetTempFileName creates the empty file on disk, so the returned name already exists.
            ' Nothing here deletes it.
            GTFFilename = Path.GetTempFileName()

        Catch ex As Exception
            ErrorParameter(1).ParamName = "Path.GetTempFileName()"
            ErrorParameter(1).ParamValue = GTFFilename

            ProcessErrorMessage("Procedure GetTemporaryFilename - Create temporary file", ex.Message)
        End Try

    End Sub

    '*******************************************************************************************************************
    '** Procedure displays a standard file-browsing dialog box and returns a (full path) file name
    '**   Inputs: GFiBDStartingDirectory
    '**           GFiBDRequiredTitle
    '**           GFiBDRequiredFilter
    '**   Outputs: GFiBDSelectedFilename (the full path name of the file selected in the dialogue)
    '**            GFiBDResult (the value of the dialog result - OK / Cancel)
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '*********************************************************************************************************************
    Public Sub GetFilenameByDialog(ByVal GFiBDStartingDirectory As String, ByVal GFiBDRequiredTitle As String, _
                                    ByVal GFiBDRequiredFilter As String, ByRef GFiBDSelectedFilename As String, _
                                    ByRef GFiBDResult As DialogResult)

        'Declare variables
        Dim GFiBDOpenFileDialog As OpenFileDialog

        'Initialise variables
        GFiBDOpenFileDialog = New OpenFileDialog()

        'Set caption
        GFiBDOpenFileDialog.Title = GFiBDRequiredTitle

        'Set initial directory
        GFiBDOpenFileDialog.InitialDirectory = GFiBDStartingDirectory

        'Get file
        Try
            'Set filters
            GFiBDOpenFileDialog.Filter = GFiBDRequiredFilter

            'Use first filter by default
            GFiBDOpenFileDialog.FilterIndex = 1

            'Restore dialog to previous directory
            GFiBDOpenFileDialog.RestoreDirectory = True

            'Set default file name as nothing to prevent errors being caused by previous filename
            GFiBDOpenFileDialog.FileName = ""    'Empty by default

            'Return a filename from the OpenFileDialog method
            'Was a file selected?
            If GFiBDOpenFileDialog.ShowDialog = DialogResult.OK Then
                'A file was selected - return full path, filename and result, OK
                GFiBDSelectedFilename = GFiBDOpenFileDialog.FileName
                ' Callers branch on GFiBDResult; on OK the name is a full path.
                GFiBDResult = DialogResult.OK

            Else
                'Cancel clicked - return empty fields and result, Cancel
                GFiBDSelectedFilename = ""
                ' Every result other than OK, closing the window included, comes back as Cancel
                ' with an empty name.
                GFiBDResult = DialogResult.Cancel
            End If

        Catch ex As Exception
            ' A Filter not made of description|pattern pairs raises on assignment and lands here.
            ' Title and InitialDirectory are set before the Try, so this handler does not cover
            ' them.
            ErrorParameter(1).ParamName = "GFiBDOpenFileDialog.FileName"
            ErrorParameter(1).ParamValue = GFiBDOpenFileDialog.FileName

            ProcessErrorMessage("Procedure GetFilenameByDialog - Unexpected error", ex.Message)
        End Try

    End Sub

    '*******************************************************************************************************************
    '** Procedure displays a standard folder-browsing dialog box and returns a (full path) directory name
    '**   Inputs: GFoBDStartingDirectory (the root special folder number, or a starting folder path)
    '**           GFoBDRequiredDescription
    '**   Outputs: GFoBDSelectedFolder (the full path directory name selected in the dialogue)
    '**            GFoBDResult (the value of the dialog result - OK / Cancel)
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '*********************************************************************************************************************
    Public Sub GetFoldernameByDialog(ByVal GFoBDStartingDirectory As String, ByVal GFoBDRequiredDescription As String, _
                                    ByRef GFoBDSelectedFolder As String, ByRef GFoBDResult As DialogResult)

        'Declare variables
        Dim GFoBDOpenFolderDialog As FolderBrowserDialog

        'Initialise variables
        GFoBDOpenFolderDialog = New FolderBrowserDialog()

        'Set caption
        GFoBDOpenFolderDialog.Description = GFoBDRequiredDescription

        'No "make new folder" button
        GFoBDOpenFolderDialog.ShowNewFolderButton = False

        'Set initial directory: a number is a special folder (17 is My Computer), any other text a folder path
        If IsNumeric(GFoBDStartingDirectory) Then
            GFoBDOpenFolderDialog.RootFolder = GFoBDStartingDirectory
        Else
            GFoBDOpenFolderDialog.SelectedPath = GFoBDStartingDirectory
        End If

        'Get directory
        Try
            'Return a folder name from the OpenFolderDialog method
            'Was a folder selected?
            If GFoBDOpenFolderDialog.ShowDialog = DialogResult.OK Then
                'A folder was selected - return full path, folder name and result, OK
                GFoBDSelectedFolder = GFoBDOpenFolderDialog.SelectedPath
                GFoBDResult = DialogResult.OK

            Else
                'Cancel clicked - return empty fields and result, Cancel
                GFoBDSelectedFolder = ""
                ' Any result other than OK is reported as Cancel with an empty folder.
                GFoBDResult = DialogResult.Cancel
            End If

        Catch ex As Exception
            ErrorParameter(1).ParamName = "GFoBDOpenFolderDialog.SelectedPath"
            ErrorParameter(1).ParamValue = GFoBDOpenFolderDialog.SelectedPath

            ProcessErrorMessage("Procedure GFoBDOpenFolderDialog - Unexpected error", ex.Message)
        End Try

    End Sub


    '********************************************************************************************************************
    '** Procedure reads an individual text line from a text file
    '**   Inputs: RNILFileStream - A StreamReader object, which must be opened prior to use as input to this routine
    '**           RNILParameterName - is the name of the reference parameter which wil be returned, and is required to
    '**             construct the ErrorParameters() STRING return
    '**           RNILDescription - is the description and calling routine of the function; used for creating the ErrorParameters() STRING
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '*********************************************************************************************************************
    Public Function ReadNextInputLine(ByVal RNILFileStream As StreamReader, ByVal RNILParameterName As String, _
                                        ByVal RNILDescription As String) As String
        'Initialise the returned variable to STRING
        ReadNextInputLine = ""

        'Retrieve the next record from the file
        Try
            'Read next line in, and remove leading / trailing spaces (caution: keyboard Spacebar gives char 32, and is 
            'recognised by this process, however VBTab does not, and so you may have to do some internal string processing
            'to care for this condition 
            ReadNextInputLine = Trim(RNILFileStream.ReadLine)

        Catch ex As Exception

            'Pass error parameters back
            ErrorParameter(1).ParamName = RNILParameterName
            ' Above, ReadLine gives Nothing at end of file and Trim turns that into "". The end of
            ' the file and a blank line both come back as "", and only the reader itself
            ' (EndOfStream) tells them apart.
            ErrorParameter(1).ParamValue = ReadNextInputLine

            ProcessErrorMessage(RNILDescription, ex.Message)
        End Try

    End Function

    '********************************************************************************************************************
    '** Procedure writes an individual text line into a text file
    '**   Inputs: WOLOutputText - the STRING to be output
    '**           WOLFileStream - A StreamWriter open object for output
    '**           WOLParameterName - is the name of the output parameter WOLOutputText, necessary to construct the ErrorParameters()
    '**           WOLDescription - is the description and calling routine of the procedure (for ErrorParameters() Array construction)
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '*********************************************************************************************************************
    Public Sub WriteOutputLine(ByVal WOLOutputText As String, ByVal WOLFileStream As StreamWriter, _
                                    ByVal WOLParameterName As String, ByVal WOLDescription As String)

        ' A WriteLine that returns does not mean the text is on disk. It reaches the file only
        ' when the writer flushes or closes.
        Try
            'Write the record
            WOLFileStream.WriteLine(WOLOutputText)

        Catch ex As Exception

            'Pass error parameters back
            ErrorParameter(1).ParamName = WOLParameterName
            ErrorParameter(1).ParamValue = WOLOutputText

            ProcessErrorMessage(WOLDescription, ex.Message)

        End Try

    End Sub


    '*******************************************************************************************************************
    '** Procedure to rename files into a new filename
    '** Supply BOTH the FULL path and name of the existing file (RFOriginalFileName) and the 
    '**               target  file (RFNewFileName)
    '** Set the Rename operation type flags RFAskUser, which is used to ask the user if an existing file (RFNewFileName
    '**               is about to be deleted, and RFBackUp, which tells the procedure to move the existing RFNewFileName file
    '**               to a date/time stamped back-up filename
    '** Returns BOOLEAN False if the user chose to keep the existing target file, else BOOLEAN True
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '*********************************************************************************************************************
    Public Function RenameFiles(ByVal RFOriginalFileName As String, ByVal RFNewFileName As String, _
                                    ByVal RFAskUser As Boolean, ByVal RFBackUp As Boolean) As Boolean

        'Remove (or back up) an existing target file first
        If DeleteExistingFile(RFNewFileName, RFAskUser, RFBackUp) = False Then
            ' The user kept the existing target, so the move is skipped and the source file keeps
            ' its old name.
            RenameFiles = False
            Exit Function
        End If

        ' File.Move raises when the destination already exists, which is why the target was
        ' cleared first. A missing source file, or a target folder that does not exist, also ends
        ' up in the handler.
        Try

            'Move the file to its new name
            File.Move(RFOriginalFileName, RFNewFileName)

        Catch ex As Exception
            ' Both slots share the name "RenameFiles": slot 1 holds the source and slot 2 the
            ' target.
            ErrorParameter(1).ParamName = "RenameFiles"
            ErrorParameter(1).ParamValue = RFOriginalFileName

            ErrorParameter(2).ParamName = "RenameFiles"
            ErrorParameter(2).ParamValue = RFNewFileName

            ProcessErrorMessage("RenameFiles - Move " & RFOriginalFileName & " file to " & RFNewFileName, ex.Message)

        End Try

        'Successful - return TRUE
        RenameFiles = True

    End Function

    '*********************************************************************************************************************
    '** Procedure to search for, and delete, existing files
    '** Supply the FULL path and name of the existing file to be deleted (DEFFilename) 
    '** Set the operation type flags DEFAskUser, which is used to ask the user if an existing file (DEFFileName)
    '**               is about to be deleted, and DEFBackUp, which tells the procedure to rename the existing DEFFileName file
    '**                   to a date/time stamped backup filename instead of deleting it
    '** Returns BOOLEAN False if the user chose to keep the existing file, else BOOLEAN True
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '*********************************************************************************************************************
    Public Function DeleteExistingFile(ByVal DEFFilename As String, ByVal DEFAskUser As Boolean, _
                                            ByVal DEFBackUp As Boolean) As Boolean

        '*********************************************************************************************************************
        'Variable definitions
        'DEFFilename - String representing full path and filename of file to be deleted
        'DEFAskUser - True = Ask in a dialog box if an existing file is to be deleted
        '   False = Delete file without user intervention
        'DEFBackUp - False = file is deleted, True = file is renamed (moved) and therefore backed up

        'Local variable definitions
        Dim DEFDateTime As DateTime
        Dim DEFDateTimeString As String
        Dim DEFbackupFilenameString As String
        ' Holds the MsgBox reply; only vbNo is acted on.
        Dim DEFNameOfUserReply As Short

        '*********************************************************************************************************************
        'Initialise
        DEFNameOfUserReply = 0
        DEFDateTimeString = ""
        DEFbackupFilenameString = ""

        '*********************************************************************************************************************
        'Get the dateTime stamp if a BackUp operation
        DEFDateTime = Now
        ' The stamp is 14 digits, year to second, in local time, and is used only for the backup
        ' name.
        DEFDateTimeString = DEFDateTime.ToString("yyyyMMddHHmmss")

        '*********************************************************************************************************************
        'Test to see if existing file exists
        If File.Exists(DEFFilename) = True Then
            'Yes, file exists
            'Does the user require any warning before the file is deleted ?
            If DEFAskUser = True Then
                'Yes ! - so set a dialogue box asking for confirmation 
                DEFNameOfUserReply = MsgBox("File " & DEFFilename & " already exists. Do you want to delete the existing file ?", vbYesNo, "BS Acars Aircraft List v0.15")

                'Operations for "No - retain existing file"  button response cancel delete operation and EXIT function
                If DEFNameOfUserReply = vbNo Then
                    ' Only an explicit No keeps the file and returns False. Yes goes on to back up
                    ' or delete.
                    DeleteExistingFile = False
                    Exit Function
                End If

            End If

            '*********************************************************************************************************************
            'Conduct the backup / delete operation according to DEFBackUp flag directive
            'Backup / Move or just Delete ?
            If DEFBackUp = True Then
                'Operation is MOVE / BACK-UP

                'Construct the DEFBackupFilename - DirectoryName + "\" FileNameWithoutExtension + "_" + DateTimeString + Extension
                DEFbackupFilenameString = Path.GetDirectoryName(DEFFilename) & "\" & Path.GetFileNameWithoutExtension(DEFFilename) & "_" & DEFDateTimeString & Path.GetExtension(DEFFilename)

                'Move now !
                Try
                    ' The backup stays in the same folder: list.txt becomes list_ plus the
                    ' 14-digit stamp plus .txt. This frees the original name for the caller.
                    File.Move(DEFFilename, DEFbackupFilenameString)

                Catch ex As Exception

                    ErrorParameter(1).ParamName = "DEFFilename"
                    ErrorParameter(1).ParamValue = DEFFilename

                    ErrorParameter(2).ParamName = "BackupFilename"
                    ErrorParameter(2).ParamValue = DEFbackupFilenameString

                    ProcessErrorMessage("DeleteExistingFile - Move existing file", ex.Message)

                End Try

                'Successfully completed - RETURN TRUE
                DeleteExistingFile = True

                'Finished
                Exit Function

            End If

            '*********************************************************************************************************************
            'Operation is DELETE
            Try
                'DELETE the existing file
                File.Delete(DEFFilename)

            Catch ex As Exception

                ' This point is reached only when DEFBackUp is False, because the backup branch
                ' exits before it.
                ErrorParameter(1).ParamName = "DEFFilename"
                ErrorParameter(1).ParamValue = DEFFilename

                ProcessErrorMessage("DeleteExistingFile - Delete existing file", ex.Message)

            End Try
            '*******************************************************************************************************************

            'Successful delete operation, return TRUE
            DeleteExistingFile = True

            'Finished
            Exit Function

            '*********************************************************************************************************************
        Else
            'No, file does not exist - however, there is NO error condition and processing proceeds normally 
            'Operation OK, file does not exist, return TRUE
            DeleteExistingFile = True
        End If

    End Function

    '*********************************************************************************************************************
    'Routine to append a file; if file does not exist, create it
    '   Inputs: the STRING FileName and the line of text (a STRING) to be output (ATFOutputText)
    '   Output: VOID
    'Open the output file in APPEND mode
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '**
    '*******************************************************************************************************************
    Public Sub AppendToFile(ByVal ATFFilename As String, ByVal ATFOutputText As String)

        ' Each call opens the file, writes one line and closes it, so appending many lines costs
        ' one open and close per line.
        Dim ATFStream As StreamWriter

        'Initialise
        ATFStream = Nothing

        'Open the Output File (for APPEND mode file use) using the procedure
        OpenOutputFile("APPEND", ATFFilename, ATFStream)

        ' OpenOutputFile either sets ATFStream, ends the program, or raises to the caller, so the
        ' stream is not Nothing here.
        Try
            'Write the record
            ATFStream.WriteLine(ATFOutputText)

        Catch ex As Exception
            ErrorParameter(1).ParamName = "ATFOutputText"
            ErrorParameter(1).ParamValue = ATFOutputText

            ProcessErrorMessage("AppendToFile - Append string to text file", ex.Message)
        End Try

        'Close the file before leaving
        CloseOutputFileStream(ATFStream)

    End Sub

End Module
