' Keeps the financial-record header row for the current registration, contract, record type and
' competence date in step with a history change. The function first looks the row up. When the row
' is missing, it hands creation to zzzGeraFichaFinanceiraHeader and then to
' zzzGeraFichaFinanceiraHeaderSistemaTipoReg1. When the row exists, it runs
' zzzGeraFichaFinanceiraHeaderSistema and then issues a partial UPDATE. Key values come from the
' class fields glfcdMatricula, glfSqcontrato and glfDtInicioHistorico, which must be set before
' the call, and optional arguments use sentinel defaults so that only values a caller supplies
' reach the UPDATE.
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Public Class clsHistorico

    ''' <summary>
    ''' Returns True only when the creation chain or the update completes; a failed step or any
    ''' runtime error leaves False. Each parameter's default is its "not supplied" marker: codes
    ''' defaulting to 0 are written only when positive, values defaulting to -1 are written when
    ''' greater than -1 (so 0 is a real value), text values are skipped when blank, and the string
    ''' "NULO" has its own meaning per column.
    ''' </summary>
    Private Function zzzAtualizaFichaFinanceiraHeader(ByVal partpRegistro As Object _
                                                    , Optional ByVal parCdCargo As Object = 0 _
                                                    , Optional ByVal parcdFuncaoCargo As Object = " " _
                                                    , Optional ByVal parnrNivelCargo As Object = 0 _
                                                    , Optional ByVal parcdMotivoCargo As Object = 0 _
                                                    , Optional ByVal parcdFilial As Object = 0 _
                                                    , Optional ByVal parcdLocalTrabalho As Object = 0 _
                                                    , Optional ByVal parcdLocalContraCheque As Object = 0 _
                                                    , Optional ByVal parcdEstruturaSalarial As Object = -1 _
                                                    , Optional ByVal parcdGrupoFaixaSalarial As Object = -1 _
                                                    , Optional ByVal parnrSequenciaFaixa As Object = -1 _
                                                    , Optional ByVal partpPagamento As Object = "" _
                                                    , Optional ByVal parvlSalarioFaixa As Object = -1 _
                                                    , Optional ByVal parvlCotacaoIndicadorFaixa As Object = -1 _
                                                    , Optional ByVal pardtInicioFaixa As Object = "(Null Value)" & vbVerticalTab & vbFormFeed _
                                                    , Optional ByVal pardtFinalFaixa As Object = "(Null Value)" & vbVerticalTab & vbFormFeed _
                                                    , Optional ByVal parvlSalarioFixo As Object = -1 _
                                                    , Optional ByVal parvlCotacaoIndicadorFixo As Object = -1 _
                                                    , Optional ByVal pardtInicioFixo As Object = "(Null Value)" & vbVerticalTab & vbFormFeed _
                                                    , Optional ByVal pardtFinalFixo As Object = "(Null Value)" & vbVerticalTab & vbFormFeed _
                                                    , Optional ByVal parcdMotivoSalario As Object = 0 _
                                                    , Optional ByVal parcdVinculoEmpregaticio As Object = 0 _
                                                    , Optional ByVal parcdGrupoFuncional As Object = 0 _
                                                    , Optional ByVal parnrBancoCC As Object = -1 _
                                                    , Optional ByVal parnrAgenciaCC As Object = -1 _
                                                    , Optional ByVal parnrContaCC As Object = -1 _
                                                    , Optional ByVal pardgContaCC As Object = -1 _
                                                    , Optional ByVal partpContaCC As Object = -1 _
                                                    , Optional ByVal partpPensaoCC As Object = -1 _
                                                    , Optional ByVal parCdBeneficiario As Object = 0 _
                                                    , Optional ByVal parcdAgenteNocivo As Object = -1) As Boolean

        'objetos obrigatórios: ()
        Dim rs As DAORecordset
        Dim strCommand As String

        ' Data: 22/06/2020
        ' Demanda: #7033
        ' Descrição da alteração: Validação para tratamento de datas com conteúdo vazio para que a data não seja gravada como nula.
        FixOptionalParameter6(pardtInicioFaixa, pardtFinalFaixa, pardtInicioFixo, pardtFinalFixo)

        ' Errors from here on jump to trata, which simply ends the function with the False
        ' assigned below; FixOptionalParameter6 runs before the handler is installed.
        On Error GoTo trata

        zzzAtualizaFichaFinanceiraHeader = False

        strCommand = ""

        ' Looks for the header row using the same four keys that the UPDATE's WHERE clause uses
        ' later, so both branches refer to one row.
        strCommand = "SELECT dtCompetencia "
        strCommand = strCommand & " FROM FICHAFINANCEIRAHEADER "
        strCommand = strCommand & " WHERE cdMatricula = " & glfcdMatricula
        strCommand = strCommand & " AND sqContrato = " & glfSqcontrato
        strCommand = strCommand & " AND tpRegistro = " & Val(partpRegistro)
        ' The date is written as a # literal in month/day/year order, which keeps the comparison
        ' independent of the machine's regional date format.
        strCommand = strCommand & " AND dtCompetencia = #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy") & "#"
        ' The row is opened as a read-only snapshot, because only its existence matters; if
        ' opening fails, the result stays False.
        If Not supCreateRecordset(strCommand, [CTDataBaseEmpresa], glbDataBaseEmpresa, glbDatabaseEmpresaODBC, [CTDAOOpenSnapShot], glbPlataforma, rs) Then GoTo trata

        ' EOF means no header exists yet for this competence, so the row must be created instead
        ' of updated.
        If rs.EOF Then

            ' Every argument is forwarded unchanged, sentinels included, so the creation routine
            ' applies its own rules to unsupplied values.
            If Not zzzGeraFichaFinanceiraHeader(Val(partpRegistro), parCdCargo, parcdFuncaoCargo, parnrNivelCargo, parcdMotivoCargo, parcdFilial, parcdLocalTrabalho, parcdLocalContraCheque, parcdEstruturaSalarial, parcdGrupoFaixaSalarial, parnrSequenciaFaixa, partpPagamento, parvlSalarioFaixa, parvlCotacaoIndicadorFaixa, pardtInicioFaixa, pardtFinalFaixa, parvlSalarioFixo, parvlCotacaoIndicadorFixo, pardtInicioFixo, pardtFinalFixo, parcdMotivoSalario, parcdVinculoEmpregaticio, parcdGrupoFuncional, parnrBancoCC, parnrAgenciaCC, parnrContaCC, pardgContaCC, partpContaCC, partpPensaoCC, parCdBeneficiario, parcdAgenteNocivo) Then
                ' Creation failed, so the function returns the False set earlier.
                rs.Close()
            Else
                ' The follow-up step below runs only after a successful creation.
                rs.Close()

                'Acerta o tipo 1 gravado errado por causa de um bug
                If zzzGeraFichaFinanceiraHeaderSistemaTipoReg1(CShort(partpRegistro)) Then
                    ' True requires both the creation and the type-1 adjustment to succeed.
                    zzzAtualizaFichaFinanceiraHeader = True
                End If

            End If
        Else

            ' The UPDATE is attempted only when this preparatory step succeeds; otherwise the
            ' function returns False without writing.
            If zzzGeraFichaFinanceiraHeaderSistema(CShort(partpRegistro)) Then

                strCommand = "UPDATE FichaFinanceiraHeader SET "
                ' Setting cdMatricula to its own key value gives the SET clause a fixed first
                ' item. Every optional fragment after it can then begin with a comma, and the
                ' statement is valid even when no optional value is supplied.
                strCommand = strCommand & " cdMatricula = " & glfcdMatricula

                '   ---   cdCargo  ---

                If Val(parCdCargo) > 0 Then
                    ' Codes that default to 0 are written only when Val gives a positive number,
                    ' so passing 0 or a negative value leaves the stored column untouched.
                    strCommand = strCommand & ", cdCargo = " & Val(parCdCargo)
                End If

                '   ---   cdFuncaoCargo  ---

                If Trim(parcdFuncaoCargo) <> "" And Trim(parcdFuncaoCargo) <> "0" Then strCommand = strCommand & ", cdFuncaoCargo = '" & Replace(CStr(parcdFuncaoCargo), "'", "''") & "'"

                '   ---   nrNivelCargo  ---

                If Val(parnrNivelCargo) > 0 Then
                    strCommand = strCommand & ", nrNivelCargo = " & Val(parnrNivelCargo)
                End If

                '   ---   cdMotivoCargo  ---

                If Val(parcdMotivoCargo) > 0 Then
                    strCommand = strCommand & ", cdMotivoCargo  = " & Val(parcdMotivoCargo)
                End If

                If Val(parcdFilial) > 0 Then
                    strCommand = strCommand & ", cdFilial = " & Val(parcdFilial)
                End If

                If Val(parcdLocalTrabalho) > 0 Then
                    strCommand = strCommand & ", cdLocalTrabalho = " & Val(parcdLocalTrabalho)
                End If

                If Val(parcdLocalContraCheque) > 0 Then
                    strCommand = strCommand & ", cdLocalContraCheque = " & Val(parcdLocalContraCheque)
                End If

                '   ---   cdEstruturaSalarial  ---

                If Val(parcdEstruturaSalarial) > -1 Then
                    ' This column defaults to -1 and the test is "> -1", so a caller can store 0
                    ' here, unlike the cargo and filial codes above.
                    strCommand = strCommand & ", cdEstruturaSalarial = " & Val(parcdEstruturaSalarial)
                End If

                '   ---   cdGrupoFaixaSalarial  ---

                If Val(parcdGrupoFaixaSalarial) > -1 Then
                    strCommand = strCommand & ", cdGrupoFaixaSalarial = " & Val(parcdGrupoFaixaSalarial)
                End If

                '   ---   nrSequenciaFaixa  ---

                If Val(parnrSequenciaFaixa) > -1 Then
                    strCommand = strCommand & ", nrSequenciaFaixa =  " & Val(parnrSequenciaFaixa)
                End If

                '   ---   tpPagamento  ---

                If Trim(partpPagamento) <> "" Then strCommand = strCommand & ", tpPagamento = " & Chr(34) & supDuplicaAspas(partpPagamento) & Chr(34)

                '   ---   Verifica estrutura salarial  ---

                If Val(parcdEstruturaSalarial) > 0 Or Val(parcdEstruturaSalarial) = -99 Or Val(parcdEstruturaSalarial) = -1 Then

                    ' AndAlso stops the numeric comparison from running when the argument is the
                    ' text "NULO", which would fail in a comparison with -1. An omitted value (-1)
                    ' or "NULO" leaves the column unchanged.
                    If parvlSalarioFaixa & "" <> "NULO" AndAlso parvlSalarioFaixa > -1 Then
                        strCommand = strCommand & ", VlSalarioFaixa = " & supConverteNumeroFormatoAmericano(parvlSalarioFaixa)
                    End If

                    If parvlCotacaoIndicadorFaixa & "" <> "NULO" AndAlso parvlCotacaoIndicadorFaixa > -1 Then
                        strCommand = strCommand & ", vlCotacaoIndicadorFaixa = " & supConverteNumeroFormatoAmericano(parvlCotacaoIndicadorFaixa)
                    End If

                Else

                    ' This branch is reached for structure codes such as 0 or -2, and it forces
                    ' both band values to zero. For example, with 0 the UPDATE gets
                    ' cdEstruturaSalarial = 0, VlSalarioFaixa = 0 and vlCotacaoIndicadorFaixa = 0.
                    ' With -99 or -1, cdEstruturaSalarial is not written, but supplied band values
                    ' still are.
                    strCommand = strCommand & ", VlSalarioFaixa = 0"
                    strCommand = strCommand & ", vlCotacaoIndicadorFaixa = 0"

                End If

                '   ---   dtInicioFaixa  ---

                If IsDate6(pardtInicioFaixa) Then
                    ' A valid date is written as a literal, and the text "NULO" clears the column.
                    ' Any other value, including an unsupplied default, leaves the stored date as
                    ' it is.
                    strCommand = strCommand & ", dtInicioFaixa = #" & Format6(pardtInicioFaixa, "mm/dd/yyyy") & "#"
                ElseIf pardtInicioFaixa & "" = "NULO" Then
                    strCommand = strCommand & ", dtInicioFaixa = NULL "
                End If

                '   ---   dtFinalFaixa  ---

                If IsDate6(pardtFinalFaixa) Then
                    strCommand = strCommand & ", dtFinalFaixa = #" & Format6(pardtFinalFaixa, "mm/dd/yyyy") & "#"
                ElseIf pardtFinalFaixa & "" = "NULO" Then
                    strCommand = strCommand & ", dtFinalFaixa = NULL "
                End If

                '   ---   vlSalarioFixo  ---

                If parvlSalarioFaixa & "" <> "NULO" AndAlso parvlSalarioFixo > -1 Then
                    ' Salary and quotation amounts go through supConverteNumeroFormatoAmericano so
                    ' the SQL text gets a decimal format the database parses, whatever the local
                    ' separator.
                    strCommand = strCommand & ", vlSalarioFixo = " & supConverteNumeroFormatoAmericano(parvlSalarioFixo)
                End If

                '   ---   vlCotacaoIndicadorFixo  ---

                If parvlCotacaoIndicadorFixo & "" <> "NULO" AndAlso parvlCotacaoIndicadorFixo > -1 Then
                    strCommand = strCommand & ", vlCotacaoIndicadorFixo = " & supConverteNumeroFormatoAmericano(parvlCotacaoIndicadorFixo)
                End If

                '   ---   dtInicioFixo  ---

                If IsDate6(pardtInicioFixo) Then
                    ' The fixed-salary dates have no "NULO" branch; instead the exact string
                    ' "01/01/0100", which IsDate6 accepts as a date, is the marker that clears the
                    ' column.
                    If pardtInicioFixo = "01/01/0100" Then
                        strCommand = strCommand & ", dtInicioFixo = NULL "
                    Else
                        strCommand = strCommand & ", dtInicioFixo = #" & Format6(pardtInicioFixo, "mm/dd/yyyy") & "#"
                    End If
                End If

                '   ---   dtFinalFixo  ---

                If IsDate6(pardtFinalFixo) Then
                    If pardtFinalFixo = "01/01/0100" Then
                        strCommand = strCommand & ", dtFinalFixo = NULL "
                    Else
                        strCommand = strCommand & ", dtFinalFixo = #" & Format6(pardtFinalFixo, "mm/dd/yyyy") & "#"
                    End If
                End If

                '   ---   cdMotivoSalario  ---

                If Val(parcdMotivoSalario) > 0 Then
                    ' Like the other codes defaulting to 0, these three are written only when
                    ' positive.
                    strCommand = strCommand & ", cdMotivoSalario = " & Val(parcdMotivoSalario)
                End If

                '   ---   cdVinculoEmpregaticio  ---

                If Val(parcdVinculoEmpregaticio) > 0 Then
                    strCommand = strCommand & ", cdVinculoEmpregaticio = " & Val(parcdVinculoEmpregaticio)
                End If

                '   ---   cdGrupoFuncional  ---

                If Val(parcdGrupoFuncional) > 0 Then
                    strCommand = strCommand & ", cdGrupoFuncional = " & Val(parcdGrupoFuncional)
                End If

                '   ---   nrBancoCC  ---

                If Val(parnrBancoCC) > -1 Then
                    ' Bank and agency default to -1, so 0 is stored when passed explicitly.
                    strCommand = strCommand & ", nrBancoCC = " & Val(parnrBancoCC)
                End If

                '   ---   nrAgenciaCC  ---

                If Val(parnrAgenciaCC) > -1 Then
                    strCommand = strCommand & ", nrAgenciaCC = " & Val(parnrAgenciaCC)
                End If

                '   ---   nrContaCC  ---

                If Trim(parnrContaCC) <> "" And Val(parnrContaCC) > -1 Then
                    ' Account number and digit are written as quoted text with quotes doubled by
                    ' supDuplicaAspas, so leading zeros survive. The Val check only filters the -1
                    ' default and negatives: for example, "0123" gives Val 123 and is written as
                    ' "0123".
                    strCommand = strCommand & ", nrContaCC = " & Chr(34) & supDuplicaAspas(parnrContaCC) & Chr(34)
                End If

                '   ---   dgContaCC  ---

                If Trim(pardgContaCC) <> "" And Val(pardgContaCC) > -1 Then
                    strCommand = strCommand & ", dgContaCC = " & Chr(34) & supDuplicaAspas(pardgContaCC) & Chr(34)
                End If

                '   ---   tpContaCC  ---

                If Val(partpContaCC) > -1 Then
                    strCommand = strCommand & ", tpContaCC = " & Val(partpContaCC)
                End If

                '   ---   CdAgenteNocivo.  ---

                If Val(parcdAgenteNocivo) > -1 Then
                    strCommand = strCommand & ", cdAgenteNocivo = " & Val(parcdAgenteNocivo)
                End If

                '   ---   dtGravacao  ---

                strCommand = strCommand & ", dtGravacao = #" & Format6(Now, "mm/dd/yyyy HH:MM:SS") & "#"

                ' The WHERE clause repeats the lookup keys, so only the row found by the SELECT is
                ' changed.
                strCommand = strCommand & " WHERE cdMatricula = " & glfcdMatricula
                strCommand = strCommand & " AND sqContrato = " & glfSqcontrato
                strCommand = strCommand & " AND dtCompetencia = #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy") & "#"
                strCommand = strCommand & " AND tpRegistro = " & Val(partpRegistro)

                ' The UPDATE text is executed through supCreateRecordset in dynaset mode without a
                ' recordset argument; if it fails, the function returns False.
                If Not supCreateRecordset(strCommand, [CTDataBaseEmpresa], glbDataBaseEmpresa, glbDatabaseEmpresaODBC, [CTDAOOpenDynaset], glbPlataforma) Then GoTo trata

                ' True is reached only after the statement has been accepted.
                zzzAtualizaFichaFinanceiraHeader = True

            End If

        End If

        ' Keeps the success path from running into the handler label. Because the handler holds no
        ' code, the result is whatever was last assigned.
        Exit Function

' Errors and failed steps land here. Nothing written by earlier steps is undone at this point.
trata:
    End Function

End Class
