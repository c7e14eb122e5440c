' Manages the grid of salary bands for one salary structure and level, held in the array
' glfArrayFaixa, whose entries 1 to its upper bound map to grid rows. IncluiNovaLinha and
' ExcluiLinha grow and shrink that array and then resize the grid to its upper bound. Database
' lookups check that a band exists at the previous level and read level and adjustment-reason
' descriptions. ImprimeLinha prints report lines and repeats the headers after a page break.
' MontaContainerAntesSalvar snapshots the band values before saving, for later comparison with
' glfContainerDepoisSalvar.
Option Strict Off
Option Explicit On

Imports LayoutsESocial
Imports SUControls.Extensions
Imports SULibrary
Imports SULibrary.Extensions
Imports SULibrary.Utils
Imports VBLibrary

Partial Public Class clrSalarioFaixa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Pads a masked code against a mask whose segments are split by dots. The first segment of the
    ''' value shorter than its mask segment is left-padded with "*", and anything after it is
    ''' dropped. Example: mask "99.999" and value "12.3" give "12.**3". A blank value, or one
    ''' already as long as the mask, is returned unchanged.
    ''' </summary>
    Private Function CompletaMascara(ByVal parCampo As Object, ByVal parMascara As Object) As String
        Dim parRetorno As String

        Dim EditaString As String
        Dim stMascara As String
        Dim fgInicio As Short
        Dim fgMaior As Short

        EditaString = ""
        stMascara = ""

        Try
            If Trim(parCampo) = "" Then
                parRetorno = parCampo
                Exit Try
            End If

            If VB6Methods.Len6(parCampo) = VB6Methods.Len6(parMascara) Then
                parRetorno = parCampo
                Exit Try
            End If

            EditaString = parCampo

            fgInicio = 1
            fgMaior = 1

            ' Only a value without any dot is first passed through supEditaMascara.
            If InStr(EditaString, ".") = 0 Then
                EditaString = supEditaMascara(EditaString, parMascara)
            End If

            Do
                Dim i As Short
                Dim fgTamanho As Short

                ' Stops just before the next dot in the mask. If no dot is found, the loop runs
                ' out and fgMaior ends one past the mask length.
                For fgMaior = fgInicio To VB6Methods.Len6(parMascara)
                    If Mid(parMascara, fgMaior, 1) = "." Then
                        fgMaior -= 1
                        Exit For
                    End If
                Next fgMaior

                fgTamanho = fgMaior - fgInicio + 1
                stMascara = Mid(EditaString, fgInicio, fgTamanho)

                ' When the value has no text left for this segment, the original value is returned
                ' instead of the partial edit.
                If Trim(stMascara) = "" Then
                    parRetorno = parCampo
                    Exit Try
                End If

                If VB6Methods.Len6(stMascara) < VB6Methods.Len6(Mid(parMascara, fgInicio, fgTamanho)) Then
                    For i = 1 To (VB6Methods.Len6(Mid(parMascara, fgInicio, fgTamanho)) - VB6Methods.Len6(stMascara))
                        stMascara = "*" + stMascara
                    Next i

                    If (fgInicio = 1) Then
                        EditaString = (stMascara)
                    Else
                        EditaString = Left(EditaString, fgInicio - 1) & (stMascara)
                    End If

                    Exit Do
                End If

                ' Reached only when the segment ended exactly at the mask's last character.
                If fgMaior = VB6Methods.Len6(parMascara) Then
                    Exit Do
                End If

                fgInicio = fgMaior + 2
            Loop

            parRetorno = (EditaString)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

        Return parRetorno

    End Function

    ''' <summary>
    ''' Removes the selected band row. A band with a code is kept if VerificaFaixa reports that it
    ''' is in use.
    ''' </summary>
    Private Sub ExcluiLinha()

        'verifica se esta utilizada no sist.
        If glfArrayFaixa(TrgLotacao.RowIndex).campo1 <> "" Then
            If VerificaFaixa(mskcdEstrutura.Text, glfArrayFaixa(TrgLotacao.RowIndex).campo8, Val(mskcdnivel.Text), glfArrayFaixa(TrgLotacao.RowIndex).campo9, glfArrayFaixa(TrgLotacao.RowIndex).campo10) <> 0 Then
                supSMsgBox("Esta faixa é utilizada no sistema.", vbExclamation)
                supVoltaCampo(TrgLotacao)
                Exit Sub
            End If
        End If

        If TrgLotacao.RowIndex > 0 Then
            ' Shifts the later entries down one slot over the removed row. The array is then
            ' shrunk by one.
            For glfContador = (TrgLotacao.RowIndex + 1) To TrgLotacao.Rows
                glfArrayFaixa(glfContador - 1) = glfArrayFaixa(glfContador)
            Next glfContador
            ReDim Preserve glfArrayFaixa(VB6ArrayMethods.UBound6(glfArrayFaixa, 1) - 1)
            ' An empty array would leave the grid with no rows, so a fresh blank row is added
            ' instead.
            If VB6ArrayMethods.UBound6(glfArrayFaixa, 1) = 0 Then
                IncluiNovaLinha()
                Exit Sub
            End If

            TrgLotacao.Rows = VB6ArrayMethods.UBound6(glfArrayFaixa, 1)
            TrgLotacao.Refresh(0)
        End If
    End Sub

    Public Sub Form_Load()

        Dim fgTrg As Short
        Dim snpInUsoCargosSalarios As VBLibrary.DAORecordset

        Try
            ' The form stays usable only when the installation has the salaries module flag set to
            ' "S". Otherwise a warning is shown and Ctrl+F4 is sent, but the setup below still
            ' runs.
            If Not supCreateRecordset("SELECT InUsoCargosSalarios FROM InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbDatasource, glbPlataforma, snpInUsoCargosSalarios) Then Exit Sub
            Try
                If snpInUsoCargosSalarios("InUsoCargosSalarios").Value <> "S" Then
                    supSMsgBox("Parametrização não usa Cargos e Salários.", vbExclamation)
                    SendKeys("^{F4}", False)
                End If
            Finally
                snpInUsoCargosSalarios.Close()
            End Try


            ajustaPropriedadesPadrao(MyBase.Form)

            For fgTrg = 1 To TrgLotacao.Columns
                TrgLotacao.Column(fgTrg).FetchAttributes = True
            Next fgTrg

            TrgLotacao.ColumnVisible(9) = False
            TrgLotacao.ColumnVisible(8) = False


            TrgLotacao.Column(5).HelpButton = True
            Limpa_form()

            glfcdIndicador = 0
            glfnrHorasReferencia = 0

            ' Both containers are created once per load. MontaContainerAntesSalvar refills the
            ' before container.
            glfContainerAntesSalvar = New SULibrary.clsContainer
            glfContainerDepoisSalvar = New SULibrary.clsContainer

            glfFxSalProcessadorDadosEsocial = New clsFaixaSalarialeSocial
            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next

        ' Closing is cancelled until glfPodeFecharForm is set elsewhere in the class.
        If Not glfPodeFecharForm Then
            Cancel = -1
        End If
    End Sub


    ''' <summary>
    ''' Returns True when a band with the unmasked code exists at the level below PNivel in the
    ''' structure. Level 1 is checked against itself, so level 3 queries level 2 and level 1 queries
    ''' level 1. A failed query returns False.
    ''' </summary>
    Private Function funCriticaLotacao(ByVal PEstrutura As Object, ByVal PLotacao As Object, ByVal PNivel As Object) As Boolean

        Dim stLotacao As String
        Dim snpFaixa As VBLibrary.DAORecordset

        stLotacao = PLotacao
        PLotacao = supTiraMascara(stLotacao, glfRetorno)

        ' Single quotes in the code are doubled so they stay inside the SQL string literal.
        If Not supCreateRecordset(String.Format("SELECT TOP 1 NULL " & vbCrLf & "            FROM SalarioFaixa " & vbCrLf & "            WHERE cdEstruturaSalarial = {0} " & vbCrLf & "                AND cdFaixaSalarial = '{1}' " & vbCrLf & "                AND nrNivelSalarial = {2}", Val(PEstrutura), Replace(PLotacao, "'", "''"), If(PNivel = 1, 1, PNivel - 1)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbDatasource, glbPlataforma, snpFaixa) Then
            Return False
        End If

        Try
            funCriticaLotacao = Not snpFaixa.EOF
        Finally
            snpFaixa.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns the level's description, or "" when the query fails or finds no row.
    ''' </summary>
    Private Function funDescricaoNivel(ByVal PEstrutura As Object, ByVal PNivel As Object) As String

        Dim snpNivel As VBLibrary.DAORecordset
        Dim SQL As String

        SQL = String.Format("SELECT " & vbCrLf & "                dsNivelSalarial " & vbCrLf & "            FROM SalarioEstruturaNivel " & vbCrLf & "            WHERE cdEstruturaSalarial = {0} " & vbCrLf & "                AND cdNivelSalarial = {1}", Val(PEstrutura), PNivel)

        'determina a descriçao do nivel da estrutura
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbDatasource, glbPlataforma, snpNivel) Then
            Return ""
        End If

        Try
            If Not snpNivel.EOF Then
                Return (snpNivel("dsNivelSalarial").Value)
            End If
        Finally
            snpNivel.Close()
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Prints glfLinha, or the work line when PSuporte is nonzero. After a page break it repeats
    ''' the column header.
    ''' </summary>
    Private Sub ImprimeLinha(ByVal PSuporte As Short)

        If PSuporte Then
            glfLinha = glfLinhaWork
        End If

        supImprimeLinha(glfLinha, "")

        If glbSaltouPagina Then
            glfLinha = "Faixa                          Descrição                      Sigla    Meses           Valor Grupo Seq. Horas   I.E. Func.     Início"
            supImprimeLinha(glfLinha, "")

            ' The extra header line places the cargo and employee captions at fixed positions
            ' within the 132-character line.
            If chkListarCargos.Value Or chkListarFuncionarios.Value Then
                glfLinha = Space(132)

                If chkListarCargos.Value Then
                    supMontaLinha(glfLinha, "Cargo", 5, "D", 49)
                    supMontaLinha(glfLinha, "Descrição", 30, "E", 56)
                End If

                If chkListarFuncionarios.Value Then
                    supMontaLinha(glfLinha, "Matrícula", 9, "E", 88)
                    supMontaLinha(glfLinha, "Sq.", 3, "D", 98)
                    supMontaLinha(glfLinha, "Nome", 4, "E", 102)
                End If

                supImprimeLinha(glfLinha, "")
            End If

            glfLinha = VB6Methods.String6(132, "-")
            supImprimeLinha(glfLinha, "")
        End If
    End Sub

    Private Sub IncluiNovaLinha()
        ' Adds one blank entry at the end. The grid row count follows the array's new upper bound,
        ' because index 0 is not shown.
        ReDim Preserve glfArrayFaixa(VB6ArrayMethods.UBound6(glfArrayFaixa, 1) + 1)
        TrgLotacao.Rows = VB6ArrayMethods.UBound6(glfArrayFaixa, 1)
        TrgLotacao.Refresh(0)
    End Sub

    ''' <summary>
    ''' Loads the structure into the shared snpEstrutura and fills the screen only if the structure
    ''' exists. The cargo-band array is reset to one element in both cases.
    ''' </summary>
    Private Sub LeituraEstrutura()

        If Not supCreateRecordset(String.Format("SELECT * FROM SalarioEstrutura WHERE cdEstruturaSalarial = {0}", Val(mskcdEstrutura.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbDatasource, glbPlataforma, snpEstrutura) Then Exit Sub
        Try
            If Not snpEstrutura.EOF Then
                MoveTela()
            End If
        Finally
            snpEstrutura.Close()
        End Try

        ReDim glfArrayCargoFaixa(0)
    End Sub

    Private Sub LeituraMotivoReajuste()

        ' The description is cleared first, so an unknown code or a failed query leaves it blank.
        mskCdMotivoReajuste.Description = ""

        Dim snpMotivoEvolucao As VBLibrary.DAORecordset

        ' Reasons flagged inSistema = 'S' are excluded, so they cannot be picked here.
        If Not supCreateRecordset("SELECT * FROM MotivoEvolucao where inSistema <> 'S' and cdMotivo = " & Val(mskCdMotivoReajuste.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbDatasource, glbPlataforma, snpMotivoEvolucao) Then Exit Sub
        Try
            If Not snpMotivoEvolucao.EOF Then
                mskCdMotivoReajuste.Description = snpMotivoEvolucao("dsMotivo").Value
            End If
        Finally
            snpMotivoEvolucao.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the pre-save snapshot from scratch, so repeated calls do not duplicate rows.
    ''' </summary>
    Private Sub MontaContainerAntesSalvar()
        glfContainerAntesSalvar.DeleteAll()
        For fgTrg As Short = 1 To VB6ArrayMethods.UBound6(glfArrayFaixa, 1)
            ' Rows with an empty value or the zero value "0,0000" are skipped. Only bands with a
            ' reference value are recorded, keyed by structure, group (campo9) and sequence
            ' (campo10).
            If glfArrayFaixa(fgTrg).campo4 <> "" And glfArrayFaixa(fgTrg).campo4 <> "0,0000" Then
                glfContainerAntesSalvar.Insert()
                glfContainerAntesSalvar.Fields("Faixa").AsString = glfArrayFaixa(fgTrg).campo1
                glfContainerAntesSalvar.Fields("VlrRef").AsString = glfArrayFaixa(fgTrg).campo4
                glfContainerAntesSalvar.Fields("cdEstruturaSalarial").AsInteger = mskcdEstrutura.Text
                glfContainerAntesSalvar.Fields("cdGrupoFaixaSalarial").AsInteger = glfArrayFaixa(fgTrg).campo9
                glfContainerAntesSalvar.Fields("nrSequenciaFaixa").AsInteger = glfArrayFaixa(fgTrg).campo10
            End If
        Next
    End Sub

End Class
