' Writes one dependent line to the already open output file number 1 for each dependent of each
' qualifying employee in snpFuncionario, counting each line in LocTotalReg. Employee rows are
' skipped when inSituacaoFuncional is 1, 2 or 3, or when the termination date is earlier than
' locDtCompetencia. Only the first of consecutive rows for the same person is processed. The
' function returns 0 if a dependent query fails.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports GP.DataBase
Imports SUCommandButton = SUControls.SUCmdButton
Imports SUFrame = SUControls.SUFrames
Imports SULabel = SUControls.SULabels
Imports SUListBox = SUControls.SUListBox
Imports SUMaskEdBox = SUControls.SUMask
Imports SUPanel = SUControls.SUSSPanel
Imports System.Data.SqlClient
Imports VBLibrary
Imports SULibrary
Partial Friend Class frmFuPrGera
	Inherits frmBase

    'Variaveis usadas com o registro do arquivo magnético
	
    Private Function GeraDependente() As Short
        Dim snpDependente As DAORecordset
        Dim LocCodigo As Double

        LocCodigo = 0
        GeraDependente = 0

        pnlAviso.Caption = "Aguarde... Gerando Dependentes "

        ' When locSelecionou is nonzero the employee set is rewound, otherwise the loop continues
        ' from the current record.
        If locSelecionou <> 0 Then
            snpFuncionario.MoveFirst()
        End If
        Do While Not snpFuncionario.EOF
            If loccancela <> 0 Then Exit Do
            ' Yields to the UI so a cancel action can set loccancela, which the next pass checks.
            VB6Methods.DoEvents6()
            If snpFuncionario("inSituacaoFuncional").Value <> 1 And snpFuncionario("inSituacaoFuncional").Value <> 2 And snpFuncionario("inSituacaoFuncional").Value <> 3 Then
                If Not VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) OrElse VB6Methods.CDate6(snpFuncionario("dtRescisao").Value) >= VB6Methods.CDate6(locDtCompetencia) Then
                    ' Duplicates are caught only when they are adjacent, so repeated persons must
                    ' come in consecutive rows.
                    If LocCodigo = 0 Then
                        LocCodigo = snpFuncionario("Pessoa").Value
                    Else
                        If LocCodigo = snpFuncionario("Pessoa").Value Then
                            GoTo ProximoPessoa
                        Else
                            LocCodigo = snpFuncionario("Pessoa").Value
                        End If
                    End If
                    glbSQL = "Select distinct Dependente.*, NmPessoa, DtNascimento, TpSexo from Dependente, Pessoa"
                    glbSQL = glbSQL & " where Dependente.cdPessoa =" & snpFuncionario("Pessoa").Value
                    glbSQL = glbSQL & " and dependente.cdpessoadependente = pessoa.cdPessoa"
                    ' Returning here leaves the result at 0 and the loop unfinished.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpConsulta, glbPlataforma, snpDependente) Then
                        Exit Function
                    End If
                    Do While Not snpDependente.EOF
                        pnlAviso.Caption = "Aguarde... Gerando Dependentes " & VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "0000000", 0, 0)
                        ' The record key is type 3, then the prefix, then a seven-digit
                        ' registration and a two-digit contract, e.g. prefix 1, registration 123
                        ' and contract 1 give "3;1000012301;".
                        locRegistro = "3;" & VB6Methods.Format6(Val(mskcdPrefixoMatricula.Text), "0", 0, 0) & VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "0000000", 0, 0) & VB6Methods.Format6(snpFuncionario("sqContrato").Value, "00", 0, 0) & ";"
                        'Nome do dependente
                        locNome = funTiraAcentuacao(snpDependente("NmPessoa").Value)
                        locNome = UCase(Trim(VB.Left(LimpaDados(locNome, 0), 40)))
                        ' Pads the name to a fixed 40 columns, so a 10-character name gets 30
                        ' trailing spaces.
                        locRegistro = locRegistro & Mid(locNome, 1, 40) & Space(40 - VB6Methods.Len6(Mid(locNome, 1, 40))) & ";"
                        locRegistro = locRegistro & VB6Methods.Format6(snpDependente("DtNascimento").Value, "ddmmyyyy", 0, 0) & ";"

                        'BUSCA O CODIGO DO GRAU DE DEPENDENCIA
                        locGrau = 0
                        BuscaGrauDependencia(snpDependente("cdGrauDependencia").Value)
                        ' locGrau is reset to 0 first, so the field reads "00" unless the lookup
                        ' assigns it.
                        locRegistro = locRegistro & VB6Methods.Format6(locGrau, "00", 0, 0) & ";"

                        locRegistro = locRegistro & Trim(snpDependente("TpSexo").Value)
                        TiraEnter()
                        'Imprime o Detalhe
                        VB6FileMethods.FilePrintLine6(1, locRegistro)
                        LocTotalReg = LocTotalReg + 1
                        snpDependente.MoveNext()
                    Loop
                    ' Each person's dependent set is closed before the next employee is read.
                    snpDependente.Close()
                ProximoPessoa:
                End If
            End If
            snpFuncionario.MoveNext()
        Loop
        If Not loccancela Then
            GeraDependente = True
        End If
    End Function
End Class
