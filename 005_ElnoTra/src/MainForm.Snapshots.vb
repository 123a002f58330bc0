' Reads a workbook's ConfigInfo sheet as a table of per-sheet instructions, applies those
' instructions to the named worksheets, then saves timestamped copies of the whole workbook to
' local folders, SharePoint and Exchange. ProcessSnapshots checks licensing, loads the file, finds
' the header row labelled Sheet Name, and walks each data row, mapping header text to column
' positions for that row. Each active row may recalculate or freeze formulas, hide or show its
' sheet, copy it to a stamped archive sheet, and queue archive targets in three lists. Those lists
' are processed only after every row is read. Errors collect in one string that is shown at the
' end unless running from the command line, and two smaller handlers report load progress and
' append to per-configuration stat logs.
Imports System.IO
Imports GemBox.Spreadsheet
Imports Microsoft.Exchange.WebServices.Data

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Snapshot"


    ''' <summary>
    ''' Runs the whole snapshot pass for one workbook file. Failures are appended to errorMessages
    ''' rather than thrown, and the fatal ones (load, missing ConfigInfo, header search) jump
    ''' straight to ProcessErrorMessage, so nothing is saved or archived in those cases.
    ''' </summary>
    Private Sub ProcessSnapshots(FileName As String, isCmd As Boolean)
        ' Collects every error line, each ended with vbCrLf, so all problems are reported together
        ' in one message at the end.
        Dim errorMessages As String = ""

        ' Status text on the open-file button shows the user that the pass has started.
        SetOpenFileButtonText("Processing Snapshots")

        ' The run counts as licensed unless the key is blank, the last ping is 72 or more hours
        ' old, or reading either registry value throws. Unlicensed runs still process rows, except
        ' those whose Config text contains DECISION (see the test after the column loop).
        Dim IsLicensed As Boolean = True
        Try
            Dim RegKey As String = RegistryHelper.GetLicenseKey()
            Dim LastPingDate As DateTime = RegistryHelper.GetLastPingDate()
            Dim hoursSinceLastPing As Double = DateTime.Now.Subtract(LastPingDate).TotalHours
            If RegKey.Trim = "" Or hoursSinceLastPing >= 72 Then
                IsLicensed = False
            End If
        Catch
            IsLicensed = False
        End Try

        Dim wb As ExcelFile = Nothing
        Try
            ' GetExtension includes the dot, so ".xlsx" or ".xlsm" (5 characters) load as the
            ' newer format and ".xls" (4 characters) loads as the older binary format. The same
            ' length test picks the save format later, so copies keep the source's format.
            If System.IO.Path.GetExtension(FileName).Length > 4 Then
                wb = GemBox.Spreadsheet.ExcelFile.Load(FileName, LoadOptions.XlsxDefault)
            Else
                wb = GemBox.Spreadsheet.ExcelFile.Load(FileName, LoadOptions.XlsDefault)
            End If
        Catch ex As Exception
            errorMessages += "Error loading Excel file " & FileName _
                & ". Are there write permissions? " & ex.Message & vbCrLf
            GoTo ProcessErrorMessage
        End Try

        Dim configWS As ExcelWorksheet = Nothing
        Try
            ' A missing ConfigInfo sheet throws here and ends the run with nothing saved.
            configWS = wb.Worksheets("ConfigInfo")
        Catch ex As Exception
            errorMessages += "Error finding worksheet named 'ConfigInfo' " & ex.Message & vbCrLf
            GoTo ProcessErrorMessage
        End Try

        Dim TableRow As Integer = -1
        Try
            ' Scans column B (index 1) from the top for the first cell reading Sheet Name in any
            ' case; that row is the header of the config table. Example: a label at zero-based row
            ' 3 gives TableRow 4, so headers are read at TableRow - 1 = 3 and data rows start at
            ' 4.
            For r As Integer = 0 To configWS.Rows.Count
                If Not IsNothing(configWS.Cells(r, 1).Value) AndAlso configWS.Cells(r, 1).Value.ToString.Trim.ToUpper = "SHEET NAME" Then
                    TableRow = r + 1 '+1 because the search starts at 0, but excel starts at 1
                    Exit For
                End If
            Next
        Catch ex As Exception
            errorMessages += "Error finding Config table column label that starts with 'Sheet Name' " & ex.Message & vbCrLf
            GoTo ProcessErrorMessage
        End Try

        ' Targets are gathered across all rows and processed only after the row loop, so every
        ' saved copy includes the changes from every row.
        Dim archiveFiles As New List(Of ArchiveDefinition)
        Dim archiveSharepoint As New List(Of ArchiveDefinition)
        Dim archiveExchange As New List(Of ArchiveDefinition)

        ' Each row below the header is one instruction set for one worksheet. Per-row state is
        ' reset at the top of every iteration.
        For row As Integer = TableRow To configWS.Rows.Count
            Dim IsActive As Boolean = False
            Dim SheetName As String = ""
            Dim ActionDropdown As String = ""

            ' Column positions stay -1 unless this row has a non-empty cell under the matching
            ' header, so a position above -1 also means that cell's Value is not Nothing when read
            ' later. For the checkbox-style headers (PDF, calculate, replace, archive sheet), the
            ' position is set only when the cell holds x.
            Dim ArchiveLocalColumn As Integer = -1
            Dim ArchiveSharePointColumn As Integer = -1
            Dim ArchiveSharePointUsernameColumn As Integer = -1
            Dim ArchiveSharePointPasswordColumn As Integer = -1
            Dim ArchiveExchangeFolderColumn As Integer = -1
            Dim ArchiveExchangeUsernameColumn As Integer = -1
            Dim ArchiveExchangeOAuthClientIdColumn As Integer = -1
            Dim ArchiveExchangeOAuthTenantIdColumn As Integer = -1
            Dim ArchiveExchangeOAuthSecretColumn As Integer = -1
            Dim ArchivePdfColumn As Integer = -1

            Dim CalculateOnArchiveSheet As Integer = -1
            Dim ReplaceFormulasWithValuesOnArchiveSheet As Integer = -1
            Dim HideSheetColumn As Integer = -1
            Dim ArchiveSheetColumn As Integer = -1

            Dim DoHideSheet As Boolean = False
            Dim ConfigIni As String = ""
            ' Walks the header cells left to right and stops at the first blank header. The table
            ' can therefore use at most 101 columns and must have no gaps in its header row.
            For col As Integer = 0 To 100 'Loop all the columns
                Try
                    If IsNothing(configWS.Cells(TableRow - 1, col).Value) OrElse configWS.Cells(TableRow - 1, col).Value.ToString.Trim = "" Then Exit For
                    ' Blank cells in this row are skipped entirely, leaving that setting at its
                    ' default.
                    If Not IsNothing(configWS.Cells(row, col).Value) AndAlso configWS.Cells(row, col).Value.ToString <> "" Then
                        ' Header text is trimmed and lower-cased before matching, so the CI_
                        ' constants must be lower case to ever match.
                        Select Case configWS.Cells(TableRow - 1, col).Value.ToString.Trim.ToLower
                            Case CI_ACTIVE : If configWS.Cells(row, col).Value.ToString.Trim.ToLower = "x" Then IsActive = True
                            Case CI_SHEETNAME : SheetName = configWS.Cells(row, col).Value.ToString.Trim
                            Case CI_ACTIONDROPDOWN : ActionDropdown = configWS.Cells(row, col).Value.ToString.Trim.ToUpper
                            ' ConfigIni is upper-cased here, which the DECISION test after the
                            ' loop relies on.
                            Case CI_CONFIG : ConfigIni = configWS.Cells(row, col).Value.ToString.Trim.ToUpper
                            Case CI_ARCHIVELOCALDIRECTORY : ArchiveLocalColumn = col
                            Case CI_ARCHIVESHAREPOINTDIRECTORY : ArchiveSharePointColumn = col
                            Case CI_ARCHIVESHAREPOINTUSERNAME : ArchiveSharePointUsernameColumn = col
                            Case CI_ARCHIVESHAREPOINTPASSWORD : ArchiveSharePointPasswordColumn = col
                            Case CI_ARCHIVEEXCHANGEFOLDERNAME : ArchiveExchangeFolderColumn = col
                            Case CI_ARCHIVEEXCHANGEUSERNAME : ArchiveExchangeUsernameColumn = col
                            Case CI_ARCHIVEEXCHANGEOAUTHCLIENTID : ArchiveExchangeOAuthClientIdColumn = col
                            Case CI_ARCHIVEEXCHANGEOAUTHTENANTID : ArchiveExchangeOAuthTenantIdColumn = col
                            Case CI_ARCHIVEEXCHANGEOAUTHSECRET : ArchiveExchangeOAuthSecretColumn = col
                            Case CI_ARCHIVEPDF : If configWS.Cells(row, col).Value.ToString.Trim.ToLower = "x" Then ArchivePdfColumn = col
                            Case CI_CALCULATEFORMULAS : If configWS.Cells(row, col).Value.ToString.Trim.ToLower = "x" Then CalculateOnArchiveSheet = col
                            Case CI_REPLACEFORMULAS : If configWS.Cells(row, col).Value.ToString.Trim.ToLower = "x" Then ReplaceFormulasWithValuesOnArchiveSheet = col
                            ' HideSheetColumn is set for any non-empty value, but DoHideSheet only
                            ' for x. So x hides the sheet, any other text shows it, and an empty
                            ' cell leaves its visibility as loaded.
                            Case CI_HIDESHEET : HideSheetColumn = col : If configWS.Cells(row, col).Value.ToString.Trim.ToLower = "x" Then DoHideSheet = True
                            Case CI_ARCHIVESHEET : If configWS.Cells(row, col).Value.ToString.Trim.ToLower = "x" Then ArchiveSheetColumn = col
                        End Select
                    End If
                Catch ex As Exception
                    ' A bad column is reported and the loop moves on to the next column of the
                    ' same row.
                    errorMessages += "Error reading Col:" & col.ToString & " " & ex.Message & vbCrLf
                End Try
            Next col
            ' When unlicensed, rows whose Config text contains DECISION are skipped; every other
            ' row runs either way. A row naming a sheet the workbook lacks is ignored without any
            ' error.
            If IsLicensed OrElse ConfigIni.Trim.ToUpper.Contains("DECISION") = False Then
                If SheetName <> "" AndAlso wb.Worksheets.Contains(SheetName) Then
                    Dim ws As ExcelWorksheet = wb.Worksheets(SheetName)

                    Dim lastRow As Integer = -1
                    ' lastRow is the zero-based index of the last used row, or -1 for an empty
                    ' sheet. The archive steps below require it to exceed 1, meaning data must
                    ' reach at least the third row.
                    Dim selectedRange As CellRange = ws.GetUsedCellRange(True)
                    If Not selectedRange Is Nothing Then
                        lastRow = selectedRange.LastRowIndex
                    End If

                    ' Recalculates every formula cell on the target sheet and then on ConfigInfo.
                    ' Each sheet has its own Try, so a failure on one does not stop the other.
                    If CalculateOnArchiveSheet > -1 Then
                        'Recalculate
                        Try
                            Dim sourceRange As CellRange = ws.GetUsedCellRange(True)
                            For r As Integer = sourceRange.FirstRowIndex To sourceRange.LastRowIndex
                                For c As Integer = sourceRange.FirstColumnIndex To sourceRange.LastColumnIndex
                                    If ws.Cells(r, c).Formula <> "" Then
                                        ws.Cells(r, c).Calculate()
                                    End If
                                Next
                            Next
                        Catch ex As Exception
                            errorMessages += "Could not recalculate formulas on " & SheetName & ": " & ex.Message & vbCrLf
                        End Try

                        Try
                            Dim sourceRange As CellRange = configWS.GetUsedCellRange(True)
                            For r As Integer = sourceRange.FirstRowIndex To sourceRange.LastRowIndex
                                For c As Integer = sourceRange.FirstColumnIndex To sourceRange.LastColumnIndex
                                    If configWS.Cells(r, c).Formula <> "" Then
                                        configWS.Cells(r, c).Calculate()
                                    End If
                                Next
                            Next
                        Catch ex As Exception
                            errorMessages += "Could not recalculate formulas on ConfigInfo: " & ex.Message & vbCrLf
                        End Try
                    End If

                    ' Freezes the target sheet: each formula is calculated, its displayed text
                    ' captured, the formula cleared, and the text written back as the value.
                    ' Numbers therefore become strings, and a formula with no result becomes an
                    ' empty cell.
                    If ReplaceFormulasWithValuesOnArchiveSheet > -1 Then
                        Try
                            Dim sourceRange As CellRange = ws.GetUsedCellRange(True)
                            For r As Integer = sourceRange.FirstRowIndex To sourceRange.LastRowIndex
                                For c As Integer = sourceRange.FirstColumnIndex To sourceRange.LastColumnIndex
                                    If ws.Cells(r, c).Formula <> "" Then
                                        ws.Cells(r, c).Calculate()
                                        Dim stringValue As String = Nothing
                                        If Not ws.Cells(r, c).Value Is Nothing Then
                                            stringValue = ws.Cells(r, c).StringValue
                                        End If
                                        ws.Cells(r, c).Formula = ""
                                        ws.Cells(r, c).Value = stringValue


                                    End If
                                Next
                            Next


                        Catch ex As Exception
                            errorMessages += "Could not replace formulas: " & ex.Message & vbCrLf
                        End Try
                    End If

                    If HideSheetColumn > -1 Then
                        Try
                            If DoHideSheet Then
                                ws.Visibility = SheetVisibility.Hidden
                            Else
                                ws.Visibility = SheetVisibility.Visible
                            End If

                        Catch ex As Exception
                            errorMessages += "Could not hide sheet (" & SheetName & "): " & ex.Message & vbCrLf
                        End Try
                    End If

                    ' All four archive steps share this gate: the row is marked active with x, the
                    ' action is FILTERSELECT, and lastRow exceeds 1. Each step then adds its own
                    ' column checks.
                    If IsActive And ActionDropdown = "FILTERSELECT" And lastRow > 1 And ArchiveSheetColumn > -1 Then
                        Dim sheetNameArchive As String = ""
                        Try
                            sheetNameArchive = SheetName
                            ' Truncating to 13 characters leaves room for a space and the 17-digit
                            ' stamp: 13 + 1 + 17 = 31, which is Excel's sheet-name limit. Example:
                            ' a 20-character name keeps only its first 13 characters.
                            If sheetNameArchive.Length > 13 Then sheetNameArchive = sheetNameArchive.Substring(0, 13)
                            sheetNameArchive &= " " & DateTime.UtcNow.ToString("yyyyMMddHHmmssfff")
                            ' An existing sheet with the identical stamped name is replaced rather
                            ' than duplicated.
                            If wb.Worksheets.Contains(sheetNameArchive) Then
                                wb.Worksheets.Remove(sheetNameArchive)
                            End If

                            wb.Worksheets.AddCopy(sheetNameArchive, ws)
                            ' The copy is forced visible, even if the source sheet was hidden a
                            ' few lines above.
                            wb.Worksheets(sheetNameArchive).Visibility = SheetVisibility.Visible
                        Catch ex As Exception
                            errorMessages += "Could not archive " & SheetName & " to " & sheetNameArchive & ": " & ex.Message & vbCrLf
                        End Try
                    End If

                    If IsActive And ActionDropdown = "FILTERSELECT" And lastRow > 1 And ArchiveLocalColumn > -1 Then
                        ' add local directory to list of dirs output this file to.
                        ' this accounts for mutiple dirs in the worksheet. they are independant
                        Dim ArchiveLocalObject As ArchiveDefinition = New ArchiveDefinition
                        ' Value cannot be Nothing here, because the column position is recorded
                        ' only for a non-empty cell in this row.
                        ArchiveLocalObject.OutputDirectory = configWS.Cells(row, ArchiveLocalColumn).Value.ToString.Trim

                        ArchiveLocalObject.ExportAsPdf = ArchivePdfColumn > -1 'If the column position is greater than -1, then it exists and therefore the box was checked. same for all

                        ' Contains uses ArchiveDefinition's equality, so a duplicate target from
                        ' another row is skipped only if that type compares by value.
                        If archiveFiles.Contains(ArchiveLocalObject) = False Then
                            archiveFiles.Add(ArchiveLocalObject)
                        End If
                    End If


                    ' A SharePoint target needs the directory, username and password cells all
                    ' filled in this row; each is read without a null check for the same reason as
                    ' the local directory.
                    If IsActive And ActionDropdown = "FILTERSELECT" And lastRow > 1 And ArchiveSharePointColumn > -1 And ArchiveSharePointUsernameColumn > -1 And ArchiveSharePointPasswordColumn > -1 Then
                        ' add sharepoint directory to list of dirs output this file to.
                        Dim ArchiveSharePointObject As ArchiveDefinition = New ArchiveDefinition
                        ArchiveSharePointObject.OutputDirectory = configWS.Cells(row, ArchiveSharePointColumn).Value.ToString.Trim
                        ArchiveSharePointObject.Username = configWS.Cells(row, ArchiveSharePointUsernameColumn).Value.ToString.Trim
                        ArchiveSharePointObject.Password = configWS.Cells(row, ArchiveSharePointPasswordColumn).Value.ToString.Trim

                        ArchiveSharePointObject.ExportAsPdf = ArchivePdfColumn > -1 'If the column position is greater than -1, then it exists and therefore the box was checked. same for all

                        If archiveSharepoint.Contains(ArchiveSharePointObject) = False Then
                            archiveSharepoint.Add(ArchiveSharePointObject)
                        End If
                    End If

                    ' An Exchange target needs the folder, the username and all three OAuth cells
                    ' filled in this row.
                    If IsActive And ActionDropdown = "FILTERSELECT" And lastRow > 1 And ArchiveExchangeFolderColumn > -1 And ArchiveExchangeUsernameColumn > -1 And ArchiveExchangeOAuthClientIdColumn > -1 And ArchiveExchangeOAuthTenantIdColumn > -1 And ArchiveExchangeOAuthSecretColumn > -1 Then
                        ' add exchange folder to list of folders output this file to.
                        Dim ArchiveExchangeObject As ArchiveDefinition = New ArchiveDefinition
                        ArchiveExchangeObject.OutputDirectory = configWS.Cells(row, ArchiveExchangeFolderColumn).Value.ToString.Trim
                        ArchiveExchangeObject.Username = configWS.Cells(row, ArchiveExchangeUsernameColumn).Value.ToString.Trim
                        ArchiveExchangeObject.ClientId = configWS.Cells(row, ArchiveExchangeOAuthClientIdColumn).Value.ToString.Trim
                        ArchiveExchangeObject.TenantId = configWS.Cells(row, ArchiveExchangeOAuthTenantIdColumn).Value.ToString.Trim
                        ArchiveExchangeObject.Secret = configWS.Cells(row, ArchiveExchangeOAuthSecretColumn).Value.ToString.Trim

                        ArchiveExchangeObject.ExportAsPdf = ArchivePdfColumn > -1 'If the column position is greater than -1, then it exists and therefore the box was checked. same for all

                        If archiveExchange.Contains(ArchiveExchangeObject) = False Then
                            archiveExchange.Add(ArchiveExchangeObject)
                        End If
                    End If

                End If
            End If

        Next row

        ' ConfigInfo is removed so that no saved copy contains the configuration table or the
        ' credentials stored in it. This runs only after every row has been read.
        wb.Worksheets.Remove("ConfigInfo")
        ' archive to local directory
        If Me._IsCmd = False AndAlso archiveFiles.Count > 0 Then
            For Each archive As ArchiveDefinition In archiveFiles
                Try
                    Dim OutputDirectory As String = archive.OutputDirectory.Trim
                    Dim OutputFileName As String = ""
                    ' A path that does not end in a backslash uses its last segment as the file
                    ' name, so D:\Out\Monthly saves Monthly in D:\Out. A path ending in a
                    ' backslash, such as D:\Out\, keeps the folder D:\Out and uses the workbook's
                    ' own name.
                    If OutputDirectory.EndsWith("\") = False Then
                        OutputFileName = OutputDirectory.Substring(OutputDirectory.LastIndexOf("\") + 1)

                        OutputDirectory = System.IO.Path.GetDirectoryName(OutputDirectory.Substring(0, OutputDirectory.LastIndexOf("\") + 1))
                    Else
                        ' path ends with '\'. use workbook name
                        OutputFileName = System.IO.Path.GetFileNameWithoutExtension(FileName)
                        OutputDirectory = System.IO.Path.GetDirectoryName(OutputDirectory)
                    End If

                    ' Each copy gets a UTC timestamp to the millisecond plus either .pdf or the
                    ' source extension, e.g. Monthly (yyyyMMddHHmmssfff).xlsx, so repeated runs do
                    ' not overwrite earlier archives.
                    OutputFileName &= " (" & DateTime.UtcNow.ToString("yyyyMMddHHmmssfff") & ")" & If(archive.ExportAsPdf, ".pdf", Path.GetExtension(FileName))

                    If archive.ExportAsPdf Then
                        Dim saveOption As PdfSaveOptions = SaveOptions.PdfDefault
                        ' EntireFile exports every worksheet into the PDF, not just the active
                        ' one.
                        saveOption.SelectionType = SelectionType.EntireFile
                        wb.Save(OutputDirectory & "\" & OutputFileName, saveOption)
                    Else
                        If System.IO.Path.GetExtension(FileName).Length > 4 Then
                            wb.Save(OutputDirectory & "\" & OutputFileName, SaveOptions.XlsxDefault)
                        Else
                            wb.Save(OutputDirectory & "\" & OutputFileName, SaveOptions.XlsDefault)
                        End If


                    End If

                Catch ex As Exception
                    errorMessages += "Could not archive file to local directory: " & ex.Message & vbCrLf
                End Try
            Next
        End If

        ' output to sharepoint
        If archiveSharepoint.Count > 0 Then
            ' SharePoint uploads go through a temporary file. The workbook is saved under the bare
            ' output name in the current working directory, uploaded, then deleted.
            For Each archive As ArchiveDefinition In archiveSharepoint
                Try
                    Dim OutputDirectory As String = archive.OutputDirectory.Trim
                    Dim OutputFileName As String = ""
                    ' Same split as the local case but on forward slashes. When the path ends with
                    ' /, the whole string is the folder and the workbook's own name is used.
                    If OutputDirectory.EndsWith("/") = False Then
                        OutputFileName = OutputDirectory.Substring(OutputDirectory.LastIndexOf("/") + 1)
                        OutputDirectory = OutputDirectory.Substring(0, OutputDirectory.LastIndexOf("/") + 1)
                    Else
                        ' path ends with '/'. use workbook name
                        OutputFileName = System.IO.Path.GetFileNameWithoutExtension(FileName)
                    End If


                    OutputFileName &= " (" & DateTime.UtcNow.ToString("yyyyMMddHHmmssfff") & ")" & If(archive.ExportAsPdf, ".pdf", Path.GetExtension(FileName))
                    If archive.ExportAsPdf Then
                        Dim saveOption As PdfSaveOptions = SaveOptions.PdfDefault
                        saveOption.SelectionType = SelectionType.EntireFile
                        wb.Save(OutputFileName, saveOption)
                    Else
                        If System.IO.Path.GetExtension(FileName).Length > 4 Then
                            wb.Save(OutputFileName, SaveOptions.XlsxDefault)
                        Else
                            wb.Save(OutputFileName, SaveOptions.XlsDefault)
                        End If
                    End If

                    ' need to save as a different file name because of pdf

                    ' upload file to sharepoint
                    Dim spFileName As String = New Uri(OutputDirectory).ToString
                    ' The upload URL is the normalized folder URL, a trailing slash if it lacks
                    ' one, then the timestamped file name.
                    If spFileName.EndsWith("/") = False Then
                        spFileName &= "/"
                    End If
                    spFileName &= OutputFileName

                    ' The upload has its own Try, so the temporary file is still deleted after an
                    ' upload failure.
                    Try
                        SharePointClient.UploadFile(spFileName, archive.Username, archive.Password, OutputFileName)
                    Catch ex As Exception
                        errorMessages += "Could not archive file to SharePoint: " & ex.Message & vbCrLf
                    End Try

                    If File.Exists(OutputFileName) Then File.Delete(OutputFileName)
                Catch ex As Exception
                    errorMessages += "Could not archive file to SharePoint: " & ex.Message & vbCrLf
                End Try
            Next
        End If

        ' output to exchange
        If archiveExchange.Count > 0 Then
            ' Exchange targets use the same temporary-file pattern, but the file is stored as an
            ' attachment on an item saved into a folder.
            For Each archive As ArchiveDefinition In archiveExchange
                Try
                    Dim OutputDirectory As String = archive.OutputDirectory.Trim
                    Dim OutputFileName As String = ""
                    ' Splits on backslash like the local case; the part before the last backslash
                    ' is kept as the folder path.
                    If OutputDirectory.EndsWith("\") = False Then
                        OutputFileName = OutputDirectory.Substring(OutputDirectory.LastIndexOf("\") + 1)
                        OutputDirectory = OutputDirectory.Substring(0, OutputDirectory.LastIndexOf("\") + 1)
                    Else
                        ' path ends with '\'. use workbook name
                        OutputFileName = System.IO.Path.GetFileNameWithoutExtension(FileName)
                    End If

                    OutputFileName &= " (" & DateTime.UtcNow.ToString("yyyyMMddHHmmssfff") & ")" & If(archive.ExportAsPdf, ".pdf", Path.GetExtension(FileName))

                    If archive.ExportAsPdf Then
                        Dim saveOption As PdfSaveOptions = SaveOptions.PdfDefault
                        saveOption.SelectionType = SelectionType.EntireFile
                        wb.Save(OutputFileName, saveOption)
                    Else
                        If System.IO.Path.GetExtension(FileName).Length > 4 Then
                            wb.Save(OutputFileName, SaveOptions.XlsxDefault)
                        Else
                            wb.Save(OutputFileName, SaveOptions.XlsDefault)
                        End If
                    End If

                    ' need to save as a different file name because of pdf

                    ' upload file to exchange
                    Exchange.UsePublicFolders = OutputDirectory.ToLower.Contains("\\public folders")
                    ' UsePublicFolders was set just before this login from this target's own path,
                    ' so each target decides whether the public-folder tree is searched.
                    Try
                        ' use oauth
                        Dim ews As ExchangeService = Exchange.LoginOAuthSecret(archive.ClientId, archive.TenantId, archive.Secret, archive.Username)

                        ' Only the last folder segment is looked up by name. For \\Public
                        ' Folders\Archive\Reports\Monthly, the file is named Monthly and the
                        ' folder searched is Reports.
                        Dim folderParts As String() = OutputDirectory.Split(New String() {"\"}, StringSplitOptions.RemoveEmptyEntries)
                        Dim exchangeFolder As String = folderParts(folderParts.Length - 1)
                        Dim f As FolderId = Exchange.GetFolderId(ews, archive.Username, exchangeFolder)
                        If f Is Nothing Then
                            ' A missing folder is raised as an exception, so it is reported in the
                            ' same message as other Exchange failures.
                            Throw New Exception("Could not find folder: " & OutputDirectory)
                        End If

                        Dim mailItem As New EmailMessage(ews)
                        mailItem.Subject = OutputFileName
                        ' The ItemClass property specifies the type of the item.
                        If archive.ExportAsPdf Then
                            ' The item class is chosen to match the saved format (PDF, newer
                            ' workbook or older workbook), using the same extension-length test as
                            ' the save.
                            mailItem.ItemClass = "IPM.Document.AcroExch.Document.DC"
                        ElseIf System.IO.Path.GetExtension(FileName).Length > 4 Then
                            mailItem.ItemClass = "IPM.Document.Excel.Sheet.12"
                        Else
                            mailItem.ItemClass = "IPM.Document.Excel.Sheet.8"
                        End If

                        mailItem.Attachments.AddFileAttachment(OutputFileName)
                        ' The attachment is marked inline and named after the file. The subject
                        ' carries the same timestamped name, and the item is stored as already
                        ' read.
                        mailItem.Attachments(0).IsInline = True
                        mailItem.Attachments(0).Name = OutputFileName
                        mailItem.IsRead = True
                        ' Save the item to the folder
                        mailItem.Save(f)
                    Catch ex As Exception
                        errorMessages += "Could not archive file to Exchange: " & ex.Message & vbCrLf
                    End Try

                    ' The temporary file is removed whether or not the Exchange save succeeded.
                    If File.Exists(OutputFileName) Then File.Delete(OutputFileName)
                Catch ex As Exception
                    errorMessages += "Could not archive file to Exchange: " & ex.Message & vbCrLf
                End Try
            Next
        End If


' This label is reached both at the end of normal processing and from the early GoTo jumps after
' fatal load or config errors.
ProcessErrorMessage:
        ' The parameter isCmd decides here, so command-line runs never show the message box.
        If errorMessages.Trim <> "" AndAlso isCmd = False Then
            ShowMsgBox(errorMessages)
        End If
    End Sub

    ''' <summary>
    ''' Shows how many records the latest batch added: LastTotal 200 and NewTotal 350 display as
    ''' Found 150 Records, prefixed with the configuration and IDO name.
    ''' </summary>
    Private Sub IDOClient_LoadDataSetProgressChanged(sender As Object, e As IDOClient.LoadDataSetProgressChangedEventArgs)
        SetOpenFileButtonText(e.Config & " " & e.IDOName & " SELECT Found " & (e.NewTotal - e.LastTotal).ToString & " Records")
    End Sub

    ''' <summary>
    ''' Appends one line to a log named from the file, configuration and IDO, for example
    ''' FileName_SLConfig_IDO.Stat.txt. The True argument opens the file for appending and creates
    ''' it if missing.
    ''' </summary>
    Private Sub WriteToStatLog(FileName As String, SLConfig As String, IDO As String, message As String)
        Dim sw As StreamWriter = Nothing
        ' Any write error is discarded, so logging never interrupts the caller. The Finally block
        ' disposes the writer, which closes the file even after a failure.
        Try
            sw = New StreamWriter(FileName & "_" & SLConfig & "_" & IDO & ".Stat.txt", True)
            sw.WriteLine(message)
        Catch ex As Exception

        Finally
            If Not (sw Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub
#End Region

End Class
