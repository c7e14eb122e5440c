' Packs the selected text files for one management unit into an archive by writing a DOS batch
' script, running it with supExecutaShell, and then recording the result. GeraArquivo relies on
' form state set elsewhere: locDsCaminho (a drive-rooted folder ending in a backslash), parUG, the
' boxes chk01 to chk12, glbDtMovimento, glbPortaria42 and the status string locidSituacaoMes. The
' script is written and closed before it runs. The intermediate text files in locDsCaminho are
' deleted after it runs. The updated status string is then written to the PM_Parametros row for
' the unit and year.
Imports Excel = Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports SULibrary.modSUDatas
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUArquivos
Imports SUControls.SUText
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VisualBasic6_Support

Partial Public Class frmGeracaoArquivosPortal
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Takes no arguments and returns nothing. Its results are the archive produced by the batch
    ''' run, the on-screen markers and the idSituacaoMes column. Box chkNN maps to picMarc1(NN-1),
    ''' lbl01(NN-1) and character NN of locidSituacaoMes.
    ''' </summary>
    Private Sub GeraArquivo()

        ' Opens the Parametros table from the CP database into snpParametros. If that call fails,
        ' the routine ends with no message of its own, and nothing on disk has been touched yet.
        If Not supCreateRecordset("Parametros", 0, glbDatabaseCP, glbDataBaseCPODBC, rdOpenStatic, glbPlataforma, snpParametros) Then
            Exit Sub
        End If

        ' An empty Parametros table stops the run here, because nrSerie from its first row is
        ' needed to name the archive.
        If snpParametros.EOF Then
            supSMsgBox("Não foi possível abrir o arquivo de Parametros! ", vbInformation + vbOKOnly)
            Exit Sub
        End If

        ' Final archive name: "CP", the unit padded to four digits, nrSerie padded to eleven
        ' digits, then a dot and the two-digit year as extension. For unit 12, nrSerie 345 and a
        ' 2019 movement date this gives CP001200000000345.19.
        locName3 = "CP" & Format6(parUG.Value, "0000") & Format6(snpParametros("nrSerie").Value, "00000000000") & "." & Format6(glbDtMovimento, "yy")
        ' Existing per-unit archive that the script extracts first, e.g. CP0012.ARJ for unit 12.
        locName2 = "CP" & Format6(parUG.Value, "0000") & ".ARJ"

        ' Drops the first three characters (drive and root backslash) and the last one (trailing
        ' backslash) for the CD command. For example, "C:\PORTAL\" has length 10, so Mid(..., 4,
        ' 6) gives "PORTAL". locDsCaminho therefore has to follow the drive, backslash, folder,
        ' backslash form.
        locName5 = Mid(locDsCaminho, 4, (Len6(locDsCaminho) - 4))

        ' This name has no folder prefix, so it is looked up in the process's current directory;
        ' the cleanup after the run uses locDsCaminho instead. Dir6 returns an empty string when
        ' nothing matches, so Kill is reached only for an existing file.
        locArquivoDir = Dir6(("CP" & Format6(parUG.Value, "0000")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill(("CP" & Format6(parUG.Value, "0000")) & ".TXT")
        End If

        ' The batch script is created inside the target folder itself and is deleted again after
        ' it has run.
        LocName1 = locDsCaminho & "TMPBA001.BAT"

        ' FreeFile6 supplies an unused file number for the FileOpen6, FilePrintLine6 and
        ' FileClose6 calls. Output mode replaces any earlier script of the same name.
        Dim locNrArquivo As Short = CShort(FreeFile6())
        FileOpen6(locNrArquivo, LocName1, OpenMode.Output)
        ' The first line is only the drive, e.g. "C:". This switches the session to that drive so
        ' that the CD line can enter the folder and every relative name below resolves inside
        ' locDsCaminho.
        FilePrintLine6(locNrArquivo, Mid(locDsCaminho, 1, 2))
        FilePrintLine6(locNrArquivo, "CD\" & locName5)
        ' Runs the ARJ program from the application folder with its E command to extract the
        ' unit's existing archive into the current folder.
        FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ E " & locName2)
        ' Moves any file named locName3 to TMP001.ARJ and then deletes it, so the additions below
        ' go into a new TMP001.ARJ.
        FilePrintLine6(locNrArquivo, "REN " & locName3 & " TMP001.ARJ")
        FilePrintLine6(locNrArquivo, "DEL TMP001.ARJ")
        ' The yearly UG file is added on every run, whatever boxes are checked. Yearly names use
        ' four-digit years (UG2019.TXT), while the per-box TA, EOR and EX names use two
        ' (TA0119.TXT).
        FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ UG" & Format6(glbDtMovimento, "yyyy") & ".TXT")
        ' Box 1 adds TA01yy plus the yearly OARP and OAD1 to OAD7 files. When glbPortaria42 is 2,
        ' OAD8 takes the place of OAD5 in that list.
        If chk01.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA01" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ OARP" & Format6(glbDtMovimento, "yyyy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ OAD1" & Format6(glbDtMovimento, "yyyy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ OAD2" & Format6(glbDtMovimento, "yyyy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ OAD3" & Format6(glbDtMovimento, "yyyy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ OAD4" & Format6(glbDtMovimento, "yyyy") & ".TXT")
            If glbPortaria42 = 2 Then
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ OAD8" & Format6(glbDtMovimento, "yyyy") & ".TXT")
            Else
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ OAD5" & Format6(glbDtMovimento, "yyyy") & ".TXT")
            End If
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ OAD6" & Format6(glbDtMovimento, "yyyy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ OAD7" & Format6(glbDtMovimento, "yyyy") & ".TXT")
        End If

        ' Even boxes share one pattern: box 2k adds its TA file, EOR0k and EX10k to EX70k. So box
        ' 2 uses suffix 01, box 4 uses 02 and box 12 uses 06 (e.g. EX10619.TXT for 2019). When
        ' glbPortaria42 is 2, EX80k replaces EX50k.
        If chk02.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA02" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EOR01" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX101" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX201" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX301" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX401" & Format6(glbDtMovimento, "yy") & ".TXT")
            If glbPortaria42 = 2 Then
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX801" & Format6(glbDtMovimento, "yy") & ".TXT")
            Else
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX501" & Format6(glbDtMovimento, "yy") & ".TXT")
            End If
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX601" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX701" & Format6(glbDtMovimento, "yy") & ".TXT")
        End If

        ' Boxes 3, 5, 7, 9 and 11 each add only their own TA file, e.g. TA0319.TXT for box 3 in
        ' 2019.
        If chk03.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA03" & Format6(glbDtMovimento, "yy") & ".TXT")
        End If

        If chk04.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA04" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EOR02" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX102" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX202" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX302" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX402" & Format6(glbDtMovimento, "yy") & ".TXT")
            If glbPortaria42 = 2 Then
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX802" & Format6(glbDtMovimento, "yy") & ".TXT")
            Else
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX502" & Format6(glbDtMovimento, "yy") & ".TXT")
            End If
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX602" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX702" & Format6(glbDtMovimento, "yy") & ".TXT")
        End If

        If chk05.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA05" & Format6(glbDtMovimento, "yy") & ".TXT")
        End If

        If chk06.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA06" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EOR03" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX103" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX203" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX303" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX403" & Format6(glbDtMovimento, "yy") & ".TXT")
            If glbPortaria42 = 2 Then
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX803" & Format6(glbDtMovimento, "yy") & ".TXT")
            Else
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX503" & Format6(glbDtMovimento, "yy") & ".TXT")
            End If
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX603" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX703" & Format6(glbDtMovimento, "yy") & ".TXT")
        End If

        If chk07.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA07" & Format6(glbDtMovimento, "yy") & ".TXT")
        End If

        If chk08.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA08" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EOR04" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX104" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX204" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX304" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX404" & Format6(glbDtMovimento, "yy") & ".TXT")
            If glbPortaria42 = 2 Then
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX804" & Format6(glbDtMovimento, "yy") & ".TXT")
            Else
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX504" & Format6(glbDtMovimento, "yy") & ".TXT")
            End If
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX604" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX704" & Format6(glbDtMovimento, "yy") & ".TXT")
        End If

        If chk09.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA09" & Format6(glbDtMovimento, "yy") & ".TXT")
        End If

        If chk10.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA10" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EOR05" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX105" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX205" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX305" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX405" & Format6(glbDtMovimento, "yy") & ".TXT")
            If glbPortaria42 = 2 Then
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX805" & Format6(glbDtMovimento, "yy") & ".TXT")
            Else
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX505" & Format6(glbDtMovimento, "yy") & ".TXT")
            End If
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX605" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX705" & Format6(glbDtMovimento, "yy") & ".TXT")
        End If

        If chk11.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA11" & Format6(glbDtMovimento, "yy") & ".TXT")
        End If

        ' Box 12 follows the even-box pattern with suffix 06 and also adds the yearly BO and DM
        ' files.
        If chk12.Value = 1 Then
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ TA12" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EOR06" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX106" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX206" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX306" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX406" & Format6(glbDtMovimento, "yy") & ".TXT")
            If glbPortaria42 = 2 Then
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX806" & Format6(glbDtMovimento, "yy") & ".TXT")
            Else
                FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX506" & Format6(glbDtMovimento, "yy") & ".TXT")
            End If
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX606" & Format6(glbDtMovimento, "yy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ EX706" & Format6(glbDtMovimento, "yy") & ".TXT")

            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ BO" & Format6(glbDtMovimento, "yyyy") & ".TXT")
            FilePrintLine6(locNrArquivo, App6.Path & "\" & "ARJ A TMP001.ARJ DM" & Format6(glbDtMovimento, "yyyy") & ".TXT")
        End If

        ' Gives the finished archive its final name, and EXIT ends the command session that runs
        ' the script.
        FilePrintLine6(locNrArquivo, "REN TMP001.ARJ " & locName3)
        FilePrintLine6(locNrArquivo, "EXIT")
        ' The script must be closed before the shell call so that the complete text is on disk
        ' when it runs.
        FileClose6(locNrArquivo)

        ' Clears the error number so that the check near the end of the routine only sees errors
        ' raised from this point on.
        Err.Number = 0
        ' Runs the generated script. The marking that follows depends only on which boxes are
        ' checked.
        locRetorno = supExecutaShell(LocName1, 0)
        ' For each checked box NN, the picMarc1 and lbl01 entries at index NN-1 show the sent
        ' state. Character NN of locidSituacaoMes is overwritten in place with "1" by the Mid$
        ' statement, and unchecked positions keep their old characters. For example,
        ' "000000000000" with boxes 3 and 4 checked becomes "001100000000".
        If chk01.Value = 1 Then
            picMarc1(0).Visible = True
            lbl01(0).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 1, 1) = "1"
        End If

        If chk02.Value = 1 Then
            picMarc1(1).Visible = True
            lbl01(1).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 2, 1) = "1"
        End If

        If chk03.Value = 1 Then
            picMarc1(2).Visible = True
            lbl01(2).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 3, 1) = "1"
        End If

        If chk04.Value = 1 Then
            picMarc1(3).Visible = True
            lbl01(3).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 4, 1) = "1"
        End If

        If chk05.Value = 1 Then
            picMarc1(4).Visible = True
            lbl01(4).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 5, 1) = "1"
        End If

        If chk06.Value = 1 Then
            picMarc1(5).Visible = True
            lbl01(5).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 6, 1) = "1"
        End If

        If chk07.Value = 1 Then
            picMarc1(6).Visible = True
            lbl01(6).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 7, 1) = "1"
        End If

        If chk08.Value = 1 Then
            picMarc1(7).Visible = True
            lbl01(7).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 8, 1) = "1"
        End If

        If chk09.Value = 1 Then
            picMarc1(8).Visible = True
            lbl01(8).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 9, 1) = "1"
        End If

        If chk10.Value = 1 Then
            picMarc1(9).Visible = True
            lbl01(9).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 10, 1) = "1"
        End If

        If chk11.Value = 1 Then
            picMarc1(10).Visible = True
            lbl01(10).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 11, 1) = "1"
        End If

        If chk12.Value = 1 Then
            picMarc1(11).Visible = True
            lbl01(11).Caption = "Enviado OK"
            Mid$(locidSituacaoMes.Value, 12, 1) = "1"
        End If

        ' Cleanup after the run: each Dir6 test guards the Kill that follows, since Kill raises an
        ' error when no file matches. The script itself is removed first.
        locArquivoDir = Dir6((LocName1), vbNormal)
        If locArquivoDir <> "" Then
            Kill(LocName1)
        End If

        ' Unlike the delete before the script was written, this one targets the CP text file
        ' inside locDsCaminho.
        locArquivoDir = Dir6((locDsCaminho & "CP" & Format6(parUG.Value, "0000")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "CP" & Format6(parUG.Value, "0000")) & ".TXT")
        End If

        ' CStr(Year(...)) yields the same four digits as the "yyyy" format, so this matches the UG
        ' file the script added, e.g. UG2019.TXT.
        locArquivoDir = Dir6((locDsCaminho & "UG" & CStr(Year(glbDtMovimento))) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "UG" & CStr(Year(glbDtMovimento))) & ".TXT")
        End If

        ' The two ? wildcards match any two characters, so one Kill removes every TA file of the
        ' year (TA0119.TXT to TA1219.TXT) whether or not its box was checked. Dir6 finding any
        ' single match is enough to proceed.
        locArquivoDir = Dir6((locDsCaminho & "TA??" & Format6(glbDtMovimento, "yy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "TA??" & Format6(glbDtMovimento, "yy")) & ".TXT")
        End If

        ' The yearly OARP and OAD files are removed one name at a time. Both OAD5 and OAD8 are
        ' tried, so either glbPortaria42 setting is covered.
        locArquivoDir = Dir6((locDsCaminho & "OARP" & Format6(glbDtMovimento, "yyyy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "OARP" & Format6(glbDtMovimento, "yyyy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "OAD1" & Format6(glbDtMovimento, "yyyy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "OAD1" & Format6(glbDtMovimento, "yyyy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "OAD2" & Format6(glbDtMovimento, "yyyy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "OAD2" & Format6(glbDtMovimento, "yyyy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "OAD3" & Format6(glbDtMovimento, "yyyy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "OAD3" & Format6(glbDtMovimento, "yyyy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "OAD4" & Format6(glbDtMovimento, "yyyy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "OAD4" & Format6(glbDtMovimento, "yyyy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "OAD5" & Format6(glbDtMovimento, "yyyy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "OAD5" & Format6(glbDtMovimento, "yyyy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "OAD6" & Format6(glbDtMovimento, "yyyy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "OAD6" & Format6(glbDtMovimento, "yyyy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "OAD7" & Format6(glbDtMovimento, "yyyy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "OAD7" & Format6(glbDtMovimento, "yyyy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "OAD8" & Format6(glbDtMovimento, "yyyy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "OAD8" & Format6(glbDtMovimento, "yyyy")) & ".TXT")
        End If

        ' The EOR and EX groups use the same two-character wildcard as TA, removing all suffix
        ' variants of each group for the year. EX5 and EX8 are both covered.
        locArquivoDir = Dir6((locDsCaminho & "EOR??" & Format6(glbDtMovimento, "yy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "EOR??" & Format6(glbDtMovimento, "yy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "EX1??" & Format6(glbDtMovimento, "yy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "EX1??" & Format6(glbDtMovimento, "yy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "EX2??" & Format6(glbDtMovimento, "yy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "EX2??" & Format6(glbDtMovimento, "yy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "EX3??" & Format6(glbDtMovimento, "yy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "EX3??" & Format6(glbDtMovimento, "yy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "EX4??" & Format6(glbDtMovimento, "yy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "EX4??" & Format6(glbDtMovimento, "yy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "EX5??" & Format6(glbDtMovimento, "yy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "EX5??" & Format6(glbDtMovimento, "yy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "EX6??" & Format6(glbDtMovimento, "yy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "EX6??" & Format6(glbDtMovimento, "yy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "EX7??" & Format6(glbDtMovimento, "yy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "EX7??" & Format6(glbDtMovimento, "yy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "EX8??" & Format6(glbDtMovimento, "yy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "EX8??" & Format6(glbDtMovimento, "yy")) & ".TXT")
        End If

        ' BO and DM, which the script adds only for box 12, are removed whenever they exist.
        locArquivoDir = Dir6((locDsCaminho & "BO" & Format6(glbDtMovimento, "yyyy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "BO" & Format6(glbDtMovimento, "yyyy")) & ".TXT")
        End If

        locArquivoDir = Dir6((locDsCaminho & "DM" & Format6(glbDtMovimento, "yyyy")) & ".TXT", vbNormal)
        If locArquivoDir <> "" Then
            Kill((locDsCaminho & "DM" & Format6(glbDtMovimento, "yyyy")) & ".TXT")
        End If


        ' The Parametros recordset was needed only for nrSerie and is released before the status
        ' update.
        snpParametros.Close()

        ' Finds the PM_Parametros row for this unit and year. Val reads only the leading numeric
        ' part of parUG, so "12" and "12abc" both give 12, and a non-numeric value gives 0.
        glbSQL = "Select * From PM_Parametros "
        glbSQL = glbSQL + " WHERE cdUnidadeGestora = " & CLng(Val(parUG.Value))
        glbSQL = glbSQL + " AND dtAnoMovimento = " & CStr(Year(glbDtMovimento))
        ' If the lookup cannot be opened, only locErro is set to -1 and the routine ends without
        ' writing the status string.
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenStatic, glbPlataforma, snpPMParametro) Then
            locErro = -1
        ElseIf snpPMParametro.EOF Then
            supSMsgBox(("M1254 - Tabela de Parametros do Portal Municipal não encontrada!"), vbExclamation + vbOKOnly)
            snpPMParametro.Close()
            Unload6(Me)
        Else
            'Update dos Arquivos do Portal Municipal
            glbSQL = "UPDATE PM_Parametros SET "
            ' The status string is placed between double quotes after passing through
            ' supDuplicaAspas. The WHERE conditions repeat the lookup's unit and year, so the
            ' update targets the row just found.
            glbSQL = glbSQL & " idSituacaoMes = """ & supDuplicaAspas(locidSituacaoMes.Value) & """"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CLng(Val(parUG.Value))
            glbSQL = glbSQL & " AND dtAnoMovimento = " & CStr(Year(glbDtMovimento))
            ' The update is executed through supCreateRecordset with no recordset argument.
            ' Because the Then branch is empty, success goes to Else, which closes the lookup
            ' recordset and leaves. Only a failed update continues to the error handling below.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenDynamic, glbPlataforma) Then
            Else
                snpPMParametro.Close()
                Exit Sub
            End If
            If Err.Number = 3000 Or Err.Number = 3010 Then 'Tabela jah esta aberta
                Resume Next
            End If
            ' Reports Err.Number, which covers errors since it was cleared before the shell call,
            ' and then passes the form to supLimpaForm.
            supSMsgBox("M1255 - Erro número " & CStr(Err.Number), vbCritical + vbOKOnly)
            supLimpaForm(Me)
        End If
    End Sub


End Class
