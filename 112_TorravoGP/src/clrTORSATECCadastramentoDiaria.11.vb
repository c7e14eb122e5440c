' Validates each cell edit in the grid trgMovimento. The edited column picks the rule, and an
' accepted value is written into the matrix LocMovimento, whose first index is a field slot and
' whose second is the grid row. A rejection shows a message and usually sets Cancel. Lookups pass
' data through shared globals: glbParametro, glbCdMatricula and glbSqContrato carry matrícula and
' contract keys into helper routines, and glbSQL, glbSnapShot, glbItemSelect and successive
' supRetiraRetorno calls carry query text, results and picked values back. Several columns fill
' others: a matrícula fills name, contract and defaults; start date, day count and end date keep
' one another consistent; and the legal act number and year resolve each other against
' DocumentoLegal.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Constants
Imports AxSUGRIDLib
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SUControls
Imports GP.Comum

Imports GPLib.modGPLIB


Imports System.Data.SqlTypes
Imports GP.CriptoGP.modTripleDes


Partial Public Class clrTORSATECCadastramentoDiaria
    Inherits SUControlador
    ''' <summary>
    ''' Row and col identify the edited cell, Value holds the typed text, and setting Cancel to True
    ''' rejects the edit. Grid columns do not map one to one onto LocMovimento slots (column 9
    ''' writes slot 11, column 11 writes slot 12), so check the Case before changing an index.
    ''' </summary>
    Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate


        Try
            ' Zeroed on every edit so that a contract left from an earlier edit cannot steer the
            ' matrícula branch below.
            glbSqContrato = 0

            ' Lets pending window events run before the field is checked.
            DoEvents6()
            ' When the shared field check fails, the handler returns without setting Cancel.
            If Not supValidaCampo(trgMovimento) Then
                Exit Sub
            End If

            Dim i As Short

            Select Case col

                Case 1

                    If Value <> "" Then    'matrícula

                        ' Re-entering the matrícula already stored skips the lookup and leaves the
                        ' row's contract and defaults untouched.
                        If LocMovimento(1, Row) = Value Then Exit Sub

                        'guarda string no parametro para procura funcionário

                        If InStr(Value, "-") <> 0 Then
                            ' Drops the character just before the last one: "12345-6" has length
                            ' 7, so Mid(1,5) gives "12345" and Mid(7,1) gives "6", producing
                            ' "123456". A hyphen in any other position is not removed.
                            glbParametro = Mid(Value, 1, Len6(Value) - 2) & Mid(Value, Len6(Value), 1)
                        Else
                            glbParametro = Value
                        End If

                        'valida matricula e pega descricao pessoa
                        locNomePessoa = ProcuraPessoa(glbParametro)

                        ' An empty name means the matrícula was not found, and that branch cancels
                        ' the edit.
                        If locNomePessoa <> "" Then

                            'pega cdmatricula
                            LoccdMatricula = glbParametro

                            'pega nome pessoa
                            LocMovimento(3, Row) = locNomePessoa

                            'joga formatado na celula
                            LocMovimento(1, Row) = Format6(Value, "######-#", 0, 0)

                            ' A contract is looked up only while glbSqContrato is still zero.
                            If glbSqContrato = 0 Then

                                glbCdMatricula = LoccdMatricula
                                ' GlbDarExitSub is cleared before the call and read after it. A
                                ' non-empty value leaves the row's contract and defaults unset.
                                GlbDarExitSub = ""

                                Relacionar_Todos_Contratos_da_Matricula(Me.Form)

                                If GlbDarExitSub = "" Then

                                    ' Fills the contract, sets slot 15 to "Não", copies the
                                    ' payment date from mskdtPagamento and zeroes slots 7 to 9,
                                    ' which column 7 later fills with the destination city.
                                    LocMovimento(2, Row) = CStr(glbSqContrato)
                                    LocMovimento(15, Row) = "Não"
                                    LocMovimento(4, Row) = CType(mskdtPagamento, ISUControl).Text
                                    LocMovimento(7, Row) = "0"
                                    LocMovimento(8, Row) = "0"
                                    LocMovimento(9, Row) = "0"

                                End If

                            End If

                            ' Both globals are reset after use so later lookups start empty.
                            glbCdMatricula = ""
                            glbSqContrato = 0

                        Else
                            ' Cancelling keeps the unknown matrícula out of LocMovimento.
                            supSMsgBox("Matrícula não cadastrada!", 48)
                            Cancel = True
                            Exit Sub

                        End If
                    End If

                    trgMovimento.Refresh(0)

                Case 2    ' Contrato
                    If Value <> "" Then    ' Matricula/contrato

                        ' Rebuilds the bare matrícula from the formatted text already in slot 1 by
                        ' dropping the character before the last, so "12345-6" gives "123456".
                        ' Column 1 must therefore have filled slot 1 first.
                        LoccdMatricula = Mid(LocMovimento(1, Row), 1, Len6(LocMovimento(1, Row)) - 2) & Mid(LocMovimento(1, Row), Len6(LocMovimento(1, Row)), 1)

                        ' CShort raises on a non-numeric or out-of-range contract, and the Catch
                        ' hands that error to supTrataErro.
                        If ProcuraFuncionario(LoccdMatricula, CShort(Value)) <> "" Then
                            For i = 1 To UBound6(LocMovimento, 2)
                                ' Marks every other row with the same matrícula and contract with
                                ' "Sim" in slot 15, unless optDiaria is selected.
                                ' Trim(Str6(CShort(...))) normalises the typed contract, so "02"
                                ' is compared as "2".
                                If LocMovimento(1, i) = LocMovimento(1, Row) And LocMovimento(2, i) = Trim(Str6(CShort(Value))) And i <> Row AndAlso optDiaria.Value = False Then
                                    LocMovimento(15, i) = "Sim"
                                End If
                            Next
                        Else
                            supSMsgBox("Matrícula/Contrato inválido!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        ' The contract is stored as typed, after the duplicate scan.
                        LocMovimento(2, Row) = Value

                        ' A non-empty dtRescisao rejects the employee. The row's matrícula,
                        ' contract and name are cleared, and the handler returns without setting
                        ' Cancel.
                        If BuscaInformacaoFuncionario(LoccdMatricula, Value, "dtRescisao") <> "" Then
                            supSMsgBox("Funcionário demitido!", 48)
                            LocMovimento(1, trgMovimento.RowIndex) = ""
                            LocMovimento(2, trgMovimento.RowIndex) = ""
                            LocMovimento(3, trgMovimento.RowIndex) = ""
                            Exit Sub

                        Else
                            'Verifica se existe afastamentos cadastrados para o(s) funcionários
                            If VerificaFuncAfastamento(LoccdMatricula, Value, glbDtRef, glbDtRef) = False Then
                                supSMsgBox("Funcionário afastado!", 48)
                            End If
                        End If

                        ' These are the same defaults as column 1: the payment date from
                        ' mskdtPagamento and zeros in slots 7 to 9.
                        LocMovimento(4, Row) = CType(mskdtPagamento, ISUControl).Text
                        LocMovimento(7, Row) = "0"
                        LocMovimento(8, Row) = "0"
                        LocMovimento(9, Row) = "0"

                        ' Runs with the same single-day period as the leave check.
                        VerificaSituacao(LoccdMatricula, Value, glbDtRef, glbDtRef)


                        trgMovimento.Refresh(0)

                    End If

                Case 4
                    ' An unchanged date skips the duplicate check.
                    If LocMovimento(4, Row) = Value Then Exit Sub

                    If IsDate6(Value) Then
                        For i = 1 To UBound6(LocMovimento, 2)
                            ' Both sides are formatted as dd/mm/yyyy, so different text for the
                            ' same day still matches. A repeat only warns: the loop stops at the
                            ' first match and the date is still stored.
                            If Format6(LocMovimento(4, i), "dd/mm/yyyy", 0, 0) = Format6(Value, "dd/mm/yyyy", 0, 0) And i <> Row Then
                                supSMsgBox("Atenção: data de pagamento já informada!", 48)
                                Exit For
                            End If
                        Next
                    Else
                        supSMsgBox("Informe a data pagamento.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    LocMovimento(4, Row) = Value
                    trgMovimento.Refresh(0)

                Case 5
                    ' Val reads leading digits and gives 0 for empty or non-numeric text, so such
                    ' input is refused along with a literal zero.
                    If Val(Value) = 0 Then
                        supSMsgBox("Informe o valor!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    'Adicionado linha (abaixo), para guardar o valor digitado pelo usuário(valor antes do cálculo da quantidade de dias)
                    LocMovimento(17, Row) = Format6(Value, "0.00", 0, 0)
                    trgMovimento.Refresh(0)

                Case 6

                    If Trim(Value) = "" Then
                        supSMsgBox("Informe o motivo!", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        LocMovimento(6, Row) = Value
                    End If

                Case 7
                    ' The destination is entered as a city code, and Val of zero covers empty and
                    ' non-numeric input.
                    If Val(Value) = 0 Then
                        supSMsgBox("Informe a cidade de destino!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The code is saved in slot 9 before the lookup.
                    LocMovimento(9, Row) = Value
                    'Recebe cidade pela busca genérica de cidade
                    glbItemSelect = ConsultaCidade(LocMovimento(9, Row))

                    ' An empty result rejects the city. Otherwise the supRetiraRetorno results are
                    ' read in sequence into glbSQL and then slots 10 and 8, and glbItemSelect goes
                    ' to slot 7. Reordering these calls changes which field lands in which slot.
                    If glbItemSelect = "" Then
                        supSMsgBox("Cidade não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        'armazena nome da cidade destino
                        glbSQL = supRetiraRetorno()
                        'coloca nome da cidade da localidade

                        LocMovimento(10, Row) = supRetiraRetorno()
                        'coloca codigo da cidade na localidade
                        LocMovimento(8, Row) = supRetiraRetorno()

                        'coloca sigla da cidade na localidade
                        LocMovimento(7, Row) = glbItemSelect
                        ' Clearing glbItemSelect keeps this pick from being read by later code
                        ' that tests it, such as the legal act lookup.
                        glbItemSelect = ""
                    End If

                    'atualiza grid
                    trgMovimento.Refresh(0)

                ' Start date must be present and valid and, when slot 12 holds an end date, must
                ' not fall after it. For example, a start on the 10th with an end on the 5th is
                ' refused.
                Case 9 : 'Data de Inicio

                    If Trim(Value) <> "" Then


                        Select Case IsDate6(Value)

                            Case False
                                supSMsgBox("Data de início inválida!", 48)
                                Cancel = True
                                Exit Sub

                            Case Else

                                If IsDate6(LocMovimento(12, Row)) Then
                                    If CDate6(Value) > CDate6(LocMovimento(12, Row)) Then
                                        supSMsgBox("Data não deve ser maior que data fim.", 48)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If

                        End Select

                    Else

                        supSMsgBox("Informe a data de início.", 48)
                        Cancel = True
                        Exit Sub

                    End If

                    ' When a day count exists and the start changed, slot 12 is recomputed before
                    ' the new start is written to slot 11 below.
                    If Val(LocMovimento(16, Row)) > 0 And Value <> LocMovimento(11, Row) Then
                        LocMovimento(12, Row) = Format6(DateAdd6("d", Val(LocMovimento(16, Row)) - 1, LocMovimento(11, Row)), "dd/mm/yyyy", 0, 0)
                        LocMovimento(12, Row) = DateAdd6("d", -1, LocMovimento(12, Row))
                    End If

                    'Grava o que o usuário digitou(data de início) na matriz LocMovimento
                    LocMovimento(11, Row) = Value
                    'Atualiza o FPSpread
                    trgMovimento.Refresh(0)


                ' Day count works inclusively: a positive count sets the end to start plus count
                ' minus one, and zero or non-numeric input clears the end date.
                Case 10 : 'Qtde Dias

                    If Val(Value) > 0 Then
                        If Val(Value) > 0 And Value <> LocMovimento(16, Row) Then
                            ' Example: a start on the 1st with 5 days adds 5 to reach the 6th, and
                            ' the next line subtracts one to give the 5th, the last of five days.
                            LocMovimento(12, Row) = Format6(DateAdd6("d", Val(Value), LocMovimento(11, Row)), "dd/mm/yyyy", 0, 0)
                            LocMovimento(12, Row) = DateAdd6("d", -1, LocMovimento(12, Row))
                        End If

                        If Not IsDate6(LocMovimento(10, Row)) Then
                            LocMovimento(12, Row) = Format6(DateAdd6("d", Val(Value), LocMovimento(11, Row)), "dd/mm/yyyy", 0, 0)
                            LocMovimento(12, Row) = DateAdd6("d", -1, LocMovimento(12, Row))
                        End If
                    Else
                        LocMovimento(12, Row) = ""
                    End If
                    'Grava o que o usuário digitou(qtd dias) na matriz LocMovimento
                    LocMovimento(16, Row) = Value
                    'Atualiza o FPSpread
                    trgMovimento.Refresh(0)


                ' End date may be left empty and is then stored as is. A non-date, or a date
                ' before the start in slot 11, puts the stored end date back into Value and
                ' cancels.
                Case 11 : 'Data Fim

                    If Trim(Value) <> "" Then

                        Select Case IsDate6(Value)

                            Case False
                                supSMsgBox("Data fim inválida!", 48)
                                Cancel = True
                                Value = LocMovimento(12, Row)
                                trgMovimento.Refresh(0)
                                Exit Sub

                            Case Else

                                If CDate6(Value) < CDate6(LocMovimento(11, Row)) Then
                                    supSMsgBox("Data fim não pode ser menor que data início!", 48)
                                    Cancel = True
                                    Value = LocMovimento(12, Row)
                                    trgMovimento.Refresh(0)
                                    Exit Sub
                                End If


                        End Select

                    End If

                    LocMovimento(12, Row) = Value

                    If IsDate6(Value) Then
                        ' Recomputes the day count inclusively, matching column 10: from the 1st
                        ' to the 5th, DateDiff gives 4, plus one is 5.
                        LocMovimento(16, Row) = DateDiff6("d", LocMovimento(11, Row), LocMovimento(12, Row), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    End If

                    'Atualiza o FPSpread
                    trgMovimento.Refresh(0)


                ' Legal act number is checked only when locUtilizaAtoLegal is set. Otherwise the
                ' edit passes without being stored.
                Case 12 : 'Número do documento do Ato

                    If Not locUtilizaAtoLegal Then
                        Exit Sub
                    End If

                    ' Zero, empty or non-numeric text is refused.
                    If Val(Value) = 0 Then
                        supSMsgBox("Informe o número do documento do ato legal.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    If Val(Value) > 0 Then

                        If InStr(Value, ",") <> 0 Then
                            ' Removes the first comma so the rest can be tested as a number:
                            ' "12,5" becomes "125". A second comma stays and fails IsNumeric6.
                            LocNrDocto = Mid(Value, 1, InStr(Value, ",") - 1) & Mid(Value, InStr(Value, ",") + 1)
                        Else
                            LocNrDocto = Value
                        End If

                        ' This rejection shows a message but does not set Cancel.
                        If Not IsNumeric6(LocNrDocto) Or Val(Value) = 0 Then
                            supSMsgBox("Documento inválido!", 48)
                            Exit Sub
                        Else
                            'Grava o que o usuário digitou(nro documento ato legal) na matriz LocMovimento
                            LocMovimento(13, Row) = Value

                            'Seleciona DtAnoDocumentoLegal, NrDocumentoLegal, DtEmissao, DtPublicacao 
                            'de DocumentoLegal do DtAnoDocumentoLegal = Coluna (Ano) do FPSpread,
                            'caso esta seja digitada pelo usuário
                            glbSQL = "SELECT DtAnoDocumentoLegal, NrDocumentoLegal, DtEmissao, DtPublicacao FROM DocumentoLegal "
                            ' The year in slot 14 narrows the search only when it is positive. The
                            ' WHERE test below then chooses between "WHERE" and "AND" to join the
                            ' number condition, so both forms produce one valid filter.
                            If Val(LocMovimento(14, Row)) > 0 Then
                                glbSQL = glbSQL & " WHERE DtAnoDocumentoLegal = " & Val(LocMovimento(14, Row))
                            End If

                            If InStr(glbSQL, "WHERE") = 0 Then
                                glbSQL = glbSQL & " WHERE "
                            Else
                                glbSQL = glbSQL & " AND "
                            End If

                            ' The number goes through supDuplicaAspas before being placed inside
                            ' double quotes, and no wildcard is added to the LIKE pattern here.
                            glbSQL = glbSQL & "  NrDocumentoLegal LIKE """ & supDuplicaAspas(LocMovimento(13, Row)) & """"

                            'Caso não se ache o registro no DocumentoLegal correspondente, a 
                            'LocMovimento terá dados passados pelo usuário("nro do documento do ato legal"),
                            'incorretamente. Caso é achado apenas 1 registro, o dado "nro do documento
                            '"na LocMovimento será substituído pelo da tabela DocumentoLegal. Caso seja achado
                            'mais de 1 registro serão colocados os dados no spread dentro
                            ' de uma consulta tabela genérica, os dados "nro do documento do ato legal" e o ano 
                            'serão gravados na LocMovimento pela (tabela genérica), caso esta seja selecionada, caso
                            'contrário a LocMovimento(nro do documento do ato legal) será apagado para que esse dado
                            'seja inserido novamente pelo usuário, incorretamente antes, e assim, correto depois da 
                            'seleção do registro na tabela genérica. Caso não seja selecionado nada pela consulta
                            'tabela genérica, os campos "nro do documento do ato legal e numero anual" da LocMovimento
                            'serão apagados para que esses dados sejam inseridos novamente pelo usuário.

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                ' A failed query resets the mouse pointer and leaves the edit
                                ' uncancelled.
                                Screen6.MousePointer = 0
                                Exit Sub
                            End If

                            ' With no match, the typed number stays in slot 13, and grid columns
                            ' 13 and 15 are made editable so year and act date can be supplied by
                            ' hand.
                            If glbSnapShot.EOF Then

                                supSMsgBox("Documento legal não cadastrado!", 48)
                                trgMovimento.Column(13).Editable = True
                                trgMovimento.Column(15).Editable = True

                                glbSnapShot.Close()


                            ElseIf glbSnapShot.RecordCount = 1 Then

                                ' With one match, number and year come from the table and override
                                ' what was typed. The act date in slot 18 takes DtEmissao and
                                ' falls back to DtPublicacao.
                                LocMovimento(13, Row) = glbSnapShot("nrDocumentoLegal").Value
                                LocMovimento(14, Row) = glbSnapShot("dtAnoDocumentoLegal").Value

                                If IsDate6(glbSnapShot("DtEmissao").Value) Then
                                    LocMovimento(18, trgMovimento.RowIndex) = glbSnapShot("DtEmissao").Value
                                Else
                                    LocMovimento(18, trgMovimento.RowIndex) = glbSnapShot("DtPublicacao").Value
                                End If

                                If IsDate6(LocMovimento(18, Row)) Then
                                    ' The act date must be on or before the start date in slot 11.
                                    If CDate6(LocMovimento(18, Row)) > CDate6(LocMovimento(11, Row)) Then
                                        supSMsgBox("Data do Ato deve ser menor ou igual a data de início da diária.", 48)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If


                                ' If neither table date gave a valid date, slot 18 is cleared,
                                ' supVoltaCampo is called on the grid and the edit is cancelled.
                                If Trim(LocMovimento(18, trgMovimento.RowIndex)) = "" Or Not IsDate6(LocMovimento(18, trgMovimento.RowIndex)) Then
                                    supSMsgBox("Número do documento do ato legal selecionado, não existe data de emissão e publicação cadastrada!", 48)
                                    LocMovimento(18, trgMovimento.RowIndex) = ""
                                    supVoltaCampo(trgMovimento)
                                    trgMovimento.Refresh(0)
                                    Cancel = True
                                    Exit Sub
                                End If

                                ' A single resolved record locks grid columns 13 and 15 against
                                ' editing.
                                trgMovimento.Column(13).Editable = False
                                trgMovimento.Column(15).Editable = False

                                glbSnapShot.Close()

                            ElseIf glbSnapShot.RecordCount > 1 Then

                                ' With several matches, these globals configure the generic lookup
                                ' supConsultaTabela: captions, widths and, in glbRetorno, the four
                                ' fields read back below.
                                glbTituloConsulta = "Documento Ato Legal"
                                glbNomeTabela = "DocumentoLegal"
                                glbCampo = "[DtAnoDocumentoLegal]@[NrDocumentoLegal][DsDocumentoLegal][DtEmissao][DtPublicacao]"
                                glbNomeColunas = "[Ano][Número][Fundamentação][Dt.Emissao] [Dt.Publicacao]"
                                glbRetorno = "DtAnoDocumentoLegal NrDocumentoLegal DtEmissao DtPublicacao"
                                glbTamanhoColunas = "6 15 50 10 10"

                                glbSQL = "SELECT DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal, CdTipoDocumentoLegal, DtEmissao, DtPublicacao"
                                glbSQL = glbSQL & " from DocumentoLegal "
                                ' The number filter is added only when the stored number is
                                ' positive, and results are sorted newest year first.
                                If Val(LocMovimento(13, trgMovimento.RowIndex)) > 0 Then
                                    glbSQL = glbSQL & " Where NrDocumentoLegal LIKE " & """" & supDuplicaAspas(LocMovimento(13, Row)) & """"
                                End If
                                glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"

                                ' Platform 1 passes the database name. Any other value passes the
                                ' ODBC connect string instead.
                                If glbPlataforma = 1 Then
                                    glbConnect = ""
                                    glbNomeDatabase = glbDataBaseEmpresa.Name
                                Else
                                    glbNomeDatabase = ""
                                    glbConnect = glbDatabaseEmpresaODBC.Connect
                                End If

                                supConsultaTabela("", Nothing)

                                ' A non-empty glbItemSelect means a row was picked. Returned
                                ' values are read in order into year, number and a candidate act
                                ' date, and glbItemSelect is used as the act date when the
                                ' candidate is not a date.
                                If glbItemSelect <> "" Then
                                    LocMovimento(14, trgMovimento.RowIndex) = supRetiraRetorno()
                                    LocMovimento(13, trgMovimento.RowIndex) = supRetiraRetorno()
                                    glbSQL = supRetiraRetorno()
                                    If IsDate6(glbSQL) Then
                                        LocMovimento(18, trgMovimento.RowIndex) = glbSQL
                                    Else
                                        LocMovimento(18, trgMovimento.RowIndex) = glbItemSelect
                                    End If

                                    ' Writes the resolved number into the grid cell being edited.
                                    CType(Me.trgMovimento, ISUControl).Text = LocMovimento(13, trgMovimento.RowIndex)

                                    ' Unlike the single-match branch, these two rejections return
                                    ' without setting Cancel.
                                    If IsDate6(LocMovimento(18, trgMovimento.RowIndex)) Then
                                        If CDate6(LocMovimento(18, trgMovimento.RowIndex)) > CDate6(LocMovimento(11, trgMovimento.RowIndex)) Then
                                            supSMsgBox("Data do Ato deve ser menor ou igual a data de início da diária.", 48)
                                            supVoltaCampo(trgMovimento)
                                            Exit Sub
                                        End If
                                    End If


                                    If Trim(LocMovimento(18, trgMovimento.RowIndex)) = "" Or Not IsDate6(LocMovimento(18, trgMovimento.RowIndex)) Then
                                        supSMsgBox("Número do documento do ato legal selecionado, não existe data de emissão e publicação cadastrada!", 48)
                                        LocMovimento(18, trgMovimento.RowIndex) = ""
                                        supVoltaCampo(trgMovimento)
                                        trgMovimento.Refresh(0)
                                        Exit Sub
                                    End If

                                    trgMovimento.Column(13).Editable = False
                                    trgMovimento.Column(15).Editable = False

                                Else
                                    ' When nothing is picked, number and year are cleared and the
                                    ' edit is cancelled, so both must be entered again.
                                    LocMovimento(13, Row) = ""
                                    LocMovimento(14, Row) = ""

                                    CType(Me.trgMovimento, ISUControl).Text = LocMovimento(13, trgMovimento.RowIndex)

                                    trgMovimento.Refresh(0)
                                    Cancel = True
                                End If

                                glbSnapShot.Close()
                            End If
                        End If
                    Else
                        LocMovimento(13, Row) = ""
                        LocMovimento(14, Row) = ""
                    End If

                    trgMovimento.Refresh(0)

                ' Legal act year applies only with locUtilizaAtoLegal. OrElse keeps CDbl from
                ' seeing an empty string. Other non-numeric text makes CDbl raise, and the Catch
                ' passes that error on.
                Case 13 : 'Ano documento legal

                    If Not locUtilizaAtoLegal Then
                        Exit Sub
                    End If

                    If Trim(Value) = "" OrElse CDbl(Value) <= 0 Then
                        supSMsgBox("Ano do documento do ato legal inválido!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    If Val(Value) > 0 Then
                        'Armazena o dado digitado pelo usuário em LocMovimento(Ano)
                        LocMovimento(14, Row) = Value

                        '"SELECT * " -> Como base no nrdocumento(LocMovimento(Nro documento ato)) correspondente
                        'ao ano digitado(Value) vai achar a tabela DocumentoLegal. Se não achar ou for
                        'achado apenas 1 serão processados com o que é feito em Case 12, caso contrário
                        'serão achados vários registros no DocumentoLegal então, dentro da mesma rotina
                        ' é mostrado numa tabela genérica e lá, dependendo da seleção será colocado
                        'os valores no spread, incluisve o "nro documento ato legal" e o ano 
                        glbSQL = "SELECT * FROM DocumentoLegal  "
                        ' The number filter comes first when one is stored. The WHERE test then
                        ' adds "AND" before the year condition, or "WHERE" when no number is
                        ' stored.
                        If Val(LocMovimento(13, Row)) > 0 Then
                            glbSQL = glbSQL & " WHERE NrDocumentoLegal LIKE """ & supDuplicaAspas(LocMovimento(13, Row)) & """"
                        End If

                        If InStr(glbSQL, "WHERE") = 0 Then
                            glbSQL = glbSQL & " WHERE"
                        Else
                            glbSQL = glbSQL & " AND "
                        End If

                        glbSQL = glbSQL & " DtAnoDocumentoLegal = " & Val(Value)
                        glbSQL = glbSQL & " ORDER BY NrDocumentoLegal DESC"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Screen6.MousePointer = 0
                            Exit Sub
                        End If

                        ' No match only warns: the typed year stays in slot 14, and grid columns
                        ' 13 and 15 become editable.
                        If glbSnapShot.EOF Then
                            supSMsgBox("Documento legal não cadastrado para o ano!", 48)
                            trgMovimento.Column(13).Editable = True
                            trgMovimento.Column(15).Editable = True
                        ElseIf glbSnapShot.RecordCount = 1 Then
                            LocMovimento(13, Row) = glbSnapShot("nrDocumentoLegal").Value

                            trgMovimento.Column(13).Editable = False
                            trgMovimento.Column(15).Editable = False

                        End If

                        glbSnapShot.Close()
                    Else
                        LocMovimento(14, Row) = ""
                    End If

                    trgMovimento.Refresh(0)

                ' Column 14 is stored in slot 19 only when locUtilizaAtoLegal is off.
                Case 14
                    If locUtilizaAtoLegal Then
                        Exit Sub
                    End If

                    LocMovimento(19, Row) = Value
                    trgMovimento.Refresh(0)

                ' Act date may be left empty and is then stored as is. A non-date cancels the
                ' edit.
                Case 15
                    If Trim(Value) <> "" Then
                        Select Case IsDate6(Value)
                            Case False
                                supSMsgBox("Data ato inválida.", 48)
                                Cancel = True
                                Exit Sub
                            Case Else
                                ' An empty slot 18 is filled first, so the check below always
                                ' compares the typed date with the start date in slot 11.
                                If Trim(LocMovimento(18, Row)) = "" And IsDate6(Value) Then
                                    LocMovimento(18, Row) = Value
                                End If

                                If IsDate6(LocMovimento(18, Row)) Then
                                    If CDate6(Value) > CDate6(LocMovimento(11, Row)) Then
                                        supSMsgBox("Data do Ato deve ser menor ou igual a data de início da diária.", 48)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If

                        End Select

                    End If

                    LocMovimento(18, Row) = Value
                    trgMovimento.Refresh(0)

                Case 16
                    ' Local code is handled here; zero or non-numeric input clears slots 20 and
                    ' 21.
                    If Val(Value) > 0 Then

                        'Armazena o dado digitado pelo usuário em LocMovimento(16.Local)
                        LocMovimento(20, Row) = Value

                        'Seleciona o CDLOCAL, LOCAL, CDLOTACAO e DSLOTACAO
                        'de LOCAL, LOTACAO e ORGANOGRAMA onde LOCAL.CDLOCAL = Value,
                        'Assim será possível achar a LOCAL, que irá achar a LOTACAO, que 
                        'acha a CDLOTACAO e tentar achar ou não sua DSLOTACAO na tab.
                        'ORGANOGRAMA
                        glbSQL = "SELECT A.CDLOCAL CDLOCAL, A.DSLOCAL LOCAL, B.CDLOTACAO CDLOTACAO, B.NMLOTACAO DSLOTACAO"
                        glbSQL = glbSQL & " FROM LOCAL A"
                        glbSQL = glbSQL & " INNER JOIN LOTACAO B ON (B.CDLOCAL = A.CDLOCAL)"
                        glbSQL = glbSQL & " INNER JOIN ORGANOGRAMA D ON (D.CDORGANOGRAMA = B.CDORGANOGRAMA)"
                        ' The unit join compares TCPAUNIDADEORCAMENTARIA.CDLOTACAO with the part
                        ' of LOTACAO.CDLOTACAO before the position of the first dot in the
                        ' organogram's DSMASCARA.
                        glbSQL = glbSQL & " INNER JOIN TCPAUNIDADEORCAMENTARIA C ON (C.CDLOTACAO = substring(B.CDLOTACAO,1,charindex ('.',D.DSMASCARA)-1))"
                        ' Only rows of the organogram in glbcdOrganogramaPrincipal are considered.
                        glbSQL = glbSQL & " Where D.CDORGANOGRAMA = " & glbcdOrganogramaPrincipal
                        ' Trim(Str(Val(Value))) passes only the numeric part into the query, so
                        ' "12a" becomes " 12" and then "12".
                        glbSQL = glbSQL & " AND  A.CDLOCAL =" & Trim(Str(Val(Value)))

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Screen6.MousePointer = 0
                            Exit Sub
                        End If

                        'Se não encontrar, faz mensagem, apaga dado da LocMovimento e coloca vazio no spread
                        If glbSnapShot.EOF Then
                            ' A code that is not found clears code and description, blanks the
                            ' grid cell and cancels the edit.
                            supSMsgBox("Local não cadastrado!", 48)
                            LocMovimento(20, Row) = ""
                            LocMovimento(21, Row) = ""

                            CType(Me.trgMovimento, ISUControl).Text = LocMovimento(20, trgMovimento.RowIndex)
                            trgMovimento.Refresh(0)
                            Cancel = True
                            Exit Sub
                        End If


                        'Se achar registro
                        If glbSnapShot.RecordCount = 1 Then

                            'Se achar apenas 1, armazena o cdlocal achado na LocMovimento(Local)
                            LocMovimento(20, Row) = glbSnapShot("cdlocal").Value

                            'Seleciona o dslocal onde cdlocal da tabela Local = ao último valor digitado(o qual foi
                            'gravado na LocMovimento(20, Row) o Local digitado
                            LocMovimento(21, Row) = BuscaDescricao("Local", Value, "cdLocal", "dsLocal", "")
                        End If

                        ' The code reaches this point with one or more rows. Only a single row
                        ' replaces slot 20 with the table's code and fills slot 21 through
                        ' BuscaDescricao, keyed by the typed value.
                        glbSnapShot.Close()
                    Else
                        LocMovimento(20, Row) = ""
                        LocMovimento(21, Row) = ""
                    End If

                    trgMovimento.Refresh(0)

            End Select


        Catch ex As Exception
            ' Any runtime error in the handler, including failed conversions, is passed to
            ' supTrataErro with Err, and Cancel keeps whatever value it already had.
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
