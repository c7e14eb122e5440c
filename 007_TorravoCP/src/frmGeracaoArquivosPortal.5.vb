' Validates a chosen unit code and prepares the portal files for it. The lookup button or typed
' code leads to the Leave handler. That handler checks the code against the UnidadeGestora table
' and the user's glbPermissaoUG, and requires two files in the application folder. It then calls
' PreparaArquivos, resets the month controls, calls AtualizaTela and enables printing and saving.
' PreparaArquivos lists the unit's archive into a text file and scans it into the shared locTA,
' locEOR, locEX1 to locEX7 and scalar flags. It then writes a yearly unit file and hands it to
' funJuntaArquivosPortal.
Option Explicit On

Imports AutoMapper
Imports CP.Cripto
Imports FluentValidation.Internal
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Drawing.Imaging
Imports System.Runtime.CompilerServices

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VisualBasic6_Support
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.frmMensagemUsuario


Partial Public Class frmGeracaoArquivosPortal
    Inherits SUControls.SUForm

#Region "Atributos"

#End Region

''' <summary>
''' Builds a 132-column line with supMontaLinha: the label left-aligned in 19 columns from column 1,
''' the numeric code right-aligned in 4 from column 21, and the description in 40 from column 26.
''' That line is printed around the fixed column-title line marked "&lt;N&gt;".
''' </summary>
Private Sub ImprimeCabecalho()


        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Unidade Gestora ..:", 19, "E", 1)
        supMontaLinha(locLinha, Val(mskcdUG.Text), 4, "D", 21)
        supMontaLinha(locLinha, lbldsUnidadeGestora.Caption, 40, "E", 26)

        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

        supImprimeLinha(" Mês         Situação do Mês                  Demonstrativos                                       Situação                         ", "<N>")

        supImprimeLinha(locLinha, "")

        ' locLinha is refilled with spaces so the final printed line is blank.
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")

    End Sub

''' <summary>
''' Unless SISTEMA_ENTRADA is "IAcetil", glbWhere limits the lookup to the user's own unit when
''' glbPermissaoUG is not 9999, and otherwise to every code except 9998; funConsultaTabela returns
''' the choice in glbItemSelect.
''' </summary>
Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

    If SISTEMA_ENTRADA <> "IAcetil" Then
        If glbPermissaoUG <> 9999 Then
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        Else
            glbWhere = " cdUnidadeGestora <> 9998 "
        End If
    End If
    funConsultaTabela("UnidadeGestora", True)


    If glbItemSelect <> "" Then
        mskcdUG.Text = glbItemSelect
        ' Left-pads the choice with zeros to four characters, so "7" becomes "0007"; glbItemSelect
        ' is then cleared so a later lookup starts empty, and TAB moves focus out of the field,
        ' which runs the Leave handler.
        mskcdUG.Text = String6(4 - Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
        glbItemSelect = VB6VariantMethods.Null6
        modRotinas.SendKeys("{TAB}", False)
    End If

End Sub

Private Sub mskcdUG_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdUG.KeyDown
    If KeyCode = 8 Then
        Exit Sub
    End If
End Sub

Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

    ' Everything depends on supValidaCampo; a blank field falls back to glbCdUgCriacao before
    ' being formatted to four digits.
    If ((supValidaCampo(mskcdUG)) = True) Then
        If Trim(mskcdUG.Text) = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If
        mskcdUG.Text = Format6((Val(mskcdUG.Text)), "0000")
        ' Code 9999 skips the table lookup and is shown as all units.
        If Val(mskcdUG.Text) = 9999 Then
            lbldsUnidadeGestora.Caption = "9999 - Todas"
        Else
            ' A code is accepted only below 9990 and, when glbTipoInstituicao is 1, with
            ' idTipoInstituicao 1 or idFormaContabilizacao 1; otherwise only with
            ' idFormaContabilizacao other than 1.
            glbSQL = "SELECT * FROM UnidadeGestora "
            glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & mskcdUG.Text & " "
            glbSQL = glbSQL & "AND cdUnidadeGestora < 9990 "

            If glbTipoInstituicao = 1 Then
                glbSQL = glbSQL & "AND (idTipoInstituicao = 1 "
                glbSQL = glbSQL & "OR  (idTipoInstituicao <> 1 AND idFormaContabilizacao = 1)) "
            Else
                glbSQL = glbSQL & "AND idFormaContabilizacao <> 1 "
            End If

            ' If the recordset cannot be opened the handler ends without a message, leaving the
            ' buttons as they were.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OpenDynaset, glbPlataforma) Then Exit Sub

            ' No matching row returns focus to the field through supVoltaCampo; the recordset is
            ' closed on both paths.
            If glbSnapShot.EOF = True Then
                supSMsgBox("M1210 - Unidade Gestora não cadastrada!", 64)
                glbSnapShot.Close()
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
            lbldsUnidadeGestora.Caption = glbSnapShot!dsUnidadeGestora.Value

            glbSnapShot.Close()
        End If

        ' parUG carries the code into PreparaArquivos, which builds the archive and listing names
        ' from it.
        parUG.Value = mskcdUG.Text

        ' Mirrors the lookup filter: a user limited to unit 12 passes with 0012, but 9999 or any
        ' other code is rejected here.
        If SISTEMA_ENTRADA <> "IAcetil" Then
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("M1205 - Unidade Gestora não Autorizada para este Usuário!", 64)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
        End If

        ' Both files must be in App6.Path before any preparation starts, since PreparaArquivos
        ' runs the archiver from that folder.
        If Dir6(App6.Path & "\PORTAL.PIF") = "" Then
            supSMsgBox("M0104 - O arquivo " & App6.Path & "\PORTAL.PIF não foi encontrado, copie o arquivo ou reinstale o kit!", 64)
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If

        If Dir6(App6.Path & "\ARJ.EXE") = "" Then
            supSMsgBox("M0138 - O programa de compactação " & App6.Path & "\ARJ.EXE não foi encontrado, copie o programa ou reinstale o kit!", 64)
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass    ' Ampulheta

        ' Err.Number is cleared so the test below reflects only errors raised during
        ' PreparaArquivos.
        Err.Number = 0

        PreparaArquivos()

        ' 08/02/2019 - Alterado o local de destino do arquivo. Categoria - Financeiro

        If Err.Number <> 0 Then
            Unload6(Me)
            supSMsgBox("Erro de Abertura do Arquivo 'LocName2'", 64)
            Unload6(Me)
            Exit Sub
        End If

        ' Ajustes para o novo modelo de Geração de arquivos.

        chk01.Value = 0
        ' Together with chk01 above, clears all twelve month checkboxes before the screen is
        ' refreshed.
        chk02.Value = 0
        chk03.Value = 0
        chk04.Value = 0
        chk05.Value = 0
        chk06.Value = 0
        chk07.Value = 0
        chk08.Value = 0
        chk09.Value = 0
        chk10.Value = 0
        chk11.Value = 0
        chk12.Value = 0

        ' locErro is reset so the -1 test reports only a failure reported by AtualizaTela.
        locErro = 0

        AtualizaTela()

        If locErro = -1 Then
            supSMsgBox("Erro de Abertura do Arquivo 'PM_Parametros'", 64)
            Unload6(Me)
            Exit Sub
        End If

        ' 24/01/2019 - Ajustes na interface.

        picMarc1(0).Visible = False
        ' Together with index 0 above, hides the markers picMarc1(0) to picMarc1(11).
        picMarc1(1).Visible = False
        picMarc1(2).Visible = False
        picMarc1(3).Visible = False
        picMarc1(4).Visible = False
        picMarc1(5).Visible = False
        picMarc1(6).Visible = False
        picMarc1(7).Visible = False
        picMarc1(8).Visible = False
        picMarc1(9).Visible = False
        picMarc1(10).Visible = False
        picMarc1(11).Visible = False

        ' 08/02/2019 - Alterado o local de destino do arquivo. Categoria - Financeiro

        locArquivoDir = Dir6(locName4)

        ' Removes a file named locName4 found by its bare name, without the locDsCaminho prefix
        ' used inside PreparaArquivos.
        If locArquivoDir <> "" Then
            Kill(locName4)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Printing and saving become available only after the code passed every check and
        ' preparation finished.
        sbbButtonBar.ButtonEnabled("Imprime") = True
        sbbButtonBar.ButtonEnabled("Grava") = True

    End If

End Sub

    Private Sub PreparaArquivos()

        '*********************************************************************************************************
        '*  Preparacao dos Arquivos referentes aos ultimos 6 meses, quando chamado por uma Unidade Especifica    *
        '*********************************************************************************************************

        Dim locArqExiste       As String = ""
        Dim LocNrArq           As Short
        Dim locContaLinha      As Short

        'Variaveis para a rotina que junta os arquivos UGAnnnn.TXT de cada UG

        Dim locQuantidadeUG    As Short
        Dim locNrSerie         As Long

        Dim UG1                As DAORecordset
        Dim AnoMovimento       As Short

        '

        ReDim locTA(12)
        ' locTA is read by months 1 to 12 and the EOR and EX arrays by 1 to 6; the two digits
        ' taken from each listing line become the index, so values outside those bounds raise an
        ' index error.
        ReDim locEOR(6)
        ReDim locEX1(6)
        ReDim locEX2(6)
        ReDim locEX3(6)
        ReDim locEX4(6)
        ReDim locEX5(6)
        ReDim locEX6(6)
        ReDim locEX7(6)

        Dim frmProgresso As New clsProgresso

        With frmProgresso
            .TipoImagem = enuImagemProgresso.ipCubos
            .ValorMaximo = 4
            .Titulo = "Aguarde"
            .BarraProgressoVisivel = True
            .BotaoCancela = False
            .Mensagem(1) = "Preparando os arquivos a serem utilizados pela geração"
            Me.Enabled = False

            .Valor = 1

            .MostraJanela()

        End With

        For locContador = 1 To 12
            locTA(locContador) = 0
        Next locContador

        For locContador = 1 To 6
            locEOR(locContador) = 0
            locEX1(locContador) = 0
            locEX2(locContador) = 0
            locEX3(locContador) = 0
            locEX4(locContador) = 0
            locEX5(locContador) = 0
            locEX6(locContador) = 0
            locEX7(locContador) = 0
        Next locContador

        ' Parametros only has to contain a row here; an empty table ends preparation with a
        ' message and re-enables the form.
        If Not supCreateRecordset("Parametros", 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.OpenDynaset, glbPlataforma, snpParametros) Then Exit Sub

        If snpParametros.EOF = True Then
            frmProgresso.EscondeJanela()
            frmProgresso = Nothing
            Me.Enabled = True
            supSMsgBox(" Não foi possível abrir o arquivo de Parametros! ", 64)
            Exit Sub
        End If

        ' Both names come from the unit code, e.g. code 12 gives CP0012.ARJ and CP0012.TXT.
        locName2 = "CP" & Format6(parUG.Value, "0000") & ".ARJ"   ' 08/02/2019 - Alterado o nome do arquivo.
        locName4 = "CP" & Format6(parUG.Value, "0000") & ".TXT"   ' 08/02/2019 - Alterado o nome do arquivo.

        ' Drops the first three characters and the last one of locDsCaminho, e.g. "C:\PORTAL\"
        ' gives "PORTAL" for the CD line, while Mid(...,1,2) gives the drive "C:".
        locName5 = Mid(locDsCaminho, 4, Len6(locDsCaminho) - 4)

        snpParametros.Close()

        ' The batch switches to that drive and folder, runs the archiver with L on locName2
        ' redirecting its output into locName4, then exits; the batch file is deleted after
        ' supExecutaShell returns.
        LocName1 = locDsCaminho & "TMPBA001.BAT"
        LocNrArq = FreeFile6()
        FileOpen6(LocNrArq, LocName1, OpenMode.Output)

        FilePrintLine6(LocNrArq, Mid(locDsCaminho, 1, 2))

        FilePrintLine6(LocNrArq, "CD\" & locName5)
        FilePrintLine6(LocNrArq, App6.Path & "\ARJ L " & locName2 & " > " & locName4)

        FilePrintLine6(LocNrArq, "EXIT")
        FileClose6(LocNrArq)

        Err.Number = 0

        locRetorno = supExecutaShell(LocName1, 0)

        locArquivoDir = Dir6(LocName1)

        If locArquivoDir <> "" Then
            Kill(LocName1)
        End If

        '-----------------------------------------------------------------------------------
        ' Codigo auditado - 05/11/2018
        ' Interface renovada para o novo modelo do Governo.

        frmProgresso.Valor = 2

        LocNrArq = FreeFile6()
        ' Each listing line is matched by prefix and sets a flag to -1. "TA03" sets locTA(3), and
        ' "EX205" sets locEX2(5) from the two characters after the three-letter prefix. OAD8
        ' shares locOAD5 and EX8 shares locEX5. Lines matching no prefix are ignored.
        FileOpen6(LocNrArq, locDsCaminho & locName4, OpenMode.Input)

        locContador = 0

        While Not (EOF6(LocNrArq))

            locContador = locContador + 1
            locCampos = FileLineInput6(LocNrArq)

            If Strings.Left(locCampos, 2) = "TA" Then
                locTA(Mid(locCampos, 3, 2)) = -1

            ElseIf Strings.Left(locCampos, 4) = "OARP" Then
                locOARP = -1

            ElseIf Strings.Left(locCampos, 4) = "OAD1" Then
                locOAD1 = -1

            ElseIf Strings.Left(locCampos, 4) = "OAD2" Then
                locOAD2 = -1

            ElseIf Strings.Left(locCampos, 4) = "OAD3" Then
                locOAD3 = -1

            ElseIf Strings.Left(locCampos, 4) = "OAD4" Then
                locOAD4 = -1

            ElseIf Strings.Left(locCampos, 4) = "OAD5" Or Strings.Left(locCampos, 4) = "OAD8" Then
                locOAD5 = -1

            ElseIf Strings.Left(locCampos, 4) = "OAD6" Then
                locOAD6 = -1

            ElseIf Strings.Left(locCampos, 4) = "OAD7" Then
                locOAD7 = -1

            ElseIf Strings.Left(locCampos, 3) = "EOR" Then
                locEOR(Mid(locCampos, 4, 2)) = -1

            ElseIf Strings.Left(locCampos, 3) = "EX1" Then
                locEX1(Mid(locCampos, 4, 2)) = -1

            ElseIf Strings.Left(locCampos, 3) = "EX2" Then
                locEX2(Mid(locCampos, 4, 2)) = -1

            ElseIf Strings.Left(locCampos, 3) = "EX3" Then
                locEX3(Mid(locCampos, 4, 2)) = -1

            ElseIf Strings.Left(locCampos, 3) = "EX4" Then
                locEX4(Mid(locCampos, 4, 2)) = -1

            ElseIf Strings.Left(locCampos, 3) = "EX5" Or Strings.Left(locCampos, 3) = "EX8" Then
                locEX5(Mid(locCampos, 4, 2)) = -1

            ElseIf Strings.Left(locCampos, 3) = "EX6" Then
                locEX6(Mid(locCampos, 4, 2)) = -1

            ElseIf Strings.Left(locCampos, 3) = "EX7" Then
                locEX7(Mid(locCampos, 4, 2)) = -1

            ElseIf Strings.Left(locCampos, 2) = "BO" Then
                locBO = -1

            ElseIf Strings.Left(locCampos, 2) = "DM" Then
                locDM = -1

            End If

        End While

        FileClose6(LocNrArq)

        ' The listing is deleted once read, so from here the flags are the only record of what it
        ' held.
        locArquivoDir = Dir6(locDsCaminho & locName4)
        If locArquivoDir <> "" Then
            Kill(locDsCaminho & locName4)
        End If

        ' Fim da Mudança de Interface - 05/11/2018

        frmProgresso.Valor = 3

        ''Grava arquivo UGAnnnn.TXT

        locArqExiste = "UG" & Format6((GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento), "yyyy") & ".TXT"

        ' The yearly unit file is named UG plus the four-digit year of glbDtMovimento and is
        ' written fresh in locDsCaminho.
        LocNrArq = FreeFile6()
        FileOpen6(LocNrArq, locDsCaminho & locArqExiste, OpenMode.Output)

        ' Err.Number was cleared before the shell call, so any error since then, including this
        ' open, aborts with a message and re-enables the form.
        If Err.Number > 0 Then

            supSMsgBox(" Não foi possível abrir ou criar o arquivo - " & locArqExiste & ", para geração do arquivo texto, arquivo aberto! ", 64)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            frmProgresso.EscondeJanela()
            frmProgresso = Nothing
            Me.Enabled = True
            Exit Sub

        End If

        If Not supCreateRecordset("Parametros", 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.OpenDynaset, glbPlataforma, snpParametros) Then Exit Sub

        locQuantidadeUG = 0

        If snpParametros.EOF = False Then
            ' Header record: "000002", nrSerie padded to 18 digits, today as ddmmyyyy, "000999"
            ' and the movement year; it counts as one record.
            FilePrintLine6(LocNrArq, "000002" & Format6(snpParametros!nrSerie.Value, "000000000000000000") & Format6(Now, "ddmmyyyy") & "000999" & Year((GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)))
            locQuantidadeUG = locQuantidadeUG + 1
        End If

        snpParametros.Close()

        'Acessa as UG e grava o TIPO 10 no arquivo UGAnnnn.TXT

        ' 10/02/2017 - Alterado o where da tabela de UnidadeGestora para ter o sinal de < 9990 or = 9999
        ' Issue ID 163813 - 10/02/2017
        ' Alterar o modelo de transmissão portal transparência conforme passo a passo

        glbSQL = "SELECT * FROM UnidadeGestora "
            ' Each unit below 9990, plus 9999, becomes a type 10 record in code order: "10", the
            ' four-digit code, the description padded with spaces to 50 characters, and
            ' idTipoInstituicao.
            glbSQL = glbSQL & "WHERE cdUnidadeGestora < 9990 OR cdUnidadeGestora = 9999 "
            glbSQL = glbSQL & "ORDER BY cdUnidadeGestora "

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OpenDynaset, glbPlataforma, UG1) Then Exit Sub

        While UG1.EOF = False

            FilePrintLine6(LocNrArq, "10" & Format6(UG1!cdUnidadeGestora.Value, "0000") & UG1!dsUnidadeGestora.Value & String6(50 - Len6(UG1!dsUnidadeGestora.Value), " ") & UG1!idTipoInstituicao.Value)

            locQuantidadeUG = locQuantidadeUG + 1

            UG1.MoveNext()

        End While

        UG1.Close()

        ' The trailer writes the count plus one, so it includes itself: a header and three units
        ' give 4, written as 000000000000000005.
        FilePrintLine6(LocNrArq, "99" & Format6(locQuantidadeUG + 1, "000000000000000000"))
        FileClose6(LocNrArq)
        ' Assigning to a Short turns the two-digit year text into a number, so "07" becomes 7.
        AnoMovimento = Format6((GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento), "yy")

        ' parUG is refreshed from the field before funJuntaArquivosPortal receives the file name,
        ' the two-digit year, the unit code and the folder.
        parUG.Value = mskcdUG.Text

        funJuntaArquivosPortal(locArqExiste, AnoMovimento, parUG.Value, locDsCaminho)
        ' Fim do codigo auditado - 05/11/2018

        frmProgresso.Valor = 4

        frmProgresso.EscondeJanela()
        frmProgresso = Nothing
        Me.Enabled = True



    End Sub


End Class
