' Builds the in-memory list of fields available for the paycheck layout by reading, for the report
' type in glbTipoRelatorio, every linked field definition into the shared TabBoletim array, and
' then appending a fixed set of computed fields. Each database row is checked for required columns
' first; a row with gaps is reported to the user, sets locParametrosBoletimInvalidos and is left
' out, while complete rows are copied in query order. The fixed entries (codes 9999, 9009, 9006,
' 9007 and 9021 to 9031) always follow the database entries once the recordset opens. TabBoletim
' must already be dimensioned before the call, since every append reads its UBound.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Public Class frmParametroContracheque
  Inherits frmBase



  '******************************************************************************************
  '** Move os campos do Boletim
  '******************************************************************************************
  Private Sub subMoveCampoContracheque()

    ' Joins the report type to its fields through TipoRelatorioXCampo and sorts by dsCampo, so
    ' database entries land in TabBoletim in label order; if the recordset cannot be opened,
    ' nothing is appended at all, not even the fixed entries.
    If supCreateRecordset( _
                "SELECT TipoRelatorio.cdTipoRelatorio, CampoBaseDados.*" & _
                 " FROM TipoRelatorio, TipoRelatorioXCampo, CampoBaseDados" & _
                 " WHERE TipoRelatorio.cdTipoRelatorio = TipoRelatorioXCampo.cdTipoRelatorio" & _
                 " AND   TipoRelatorioXCampo.cdCampo = CampoBaseDados.cdCampo " & _
                 " AND   TipoRelatorio.cdTipoRelatorio = " & CStr(glbTipoRelatorio) & _
                 " ORDER BY CampoBaseDados.dsCampo", _
                 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, _
                 snpCampoContraCheque) Then

      ' Collects the names of the missing columns for the current row, each prefixed with ", ", to
      ' build one message per row.
      Dim dsErro = ""

      ' With no rows the loop is skipped, but the fixed entries below are still appended.
      If Not snpCampoContraCheque.EOF Then

        Do While Not snpCampoContraCheque.EOF

          ' Cleared for every row so a previous row's gaps are not reported against this one.
          dsErro = ""

          ' Each check adds its label when the column is null; for example, nulls in tpCampo and
          ' nrDecimais give ", Tipo de campo, Quantidade de decimais", and the message then reads
          ' "... inválidos em: , Tipo de campo, Quantidade de decimais.".
          If IsNull(snpCampoContraCheque!dsCampo.Value) Then
            dsErro = dsErro & ", Label tela"
          End If

          If IsNull(snpCampoContraCheque!tpCampo.Value) Then
            dsErro = dsErro & ", Tipo de campo"
          End If

          If IsNull(snpCampoContraCheque!nrTamanho.Value) Then
            dsErro = dsErro & ", Tamanho do campo"
          End If

          If IsNull(snpCampoContraCheque!nrDecimais.Value) Then
            dsErro = dsErro & ", Quantidade de decimais"
          End If

          If IsNull(snpCampoContraCheque!cdChaveEstrangeira.Value) Then
            dsErro = dsErro & ", Consistência de campo"
          End If

          If IsNull(snpCampoContraCheque!nmCampo.Value) Then
            dsErro = dsErro & ", Identificação do campo inexistente"
          End If

          ' An invalid row is skipped, not appended, and the loop keeps going so every bad field
          ' gets its own message; the flag is only ever set to True here, so one bad row marks the
          ' whole load.
          If dsErro <> "" Then
            locParametrosBoletimInvalidos = True
            Call supSMsgBox("Parâmetro(s) do campo " & snpCampoContraCheque!cdCampo.Value & " com valores inválidos em: " & dsErro & ".", vbExclamation)
          Else

            ' Grows the array by one while keeping earlier entries; the new slot is always at
            ' UBound, which is why every assignment below indexes with UBound(TabBoletim).
            ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)

            TabBoletim(UBound(TabBoletim)).nmTabela = snpCampoContraCheque!nmTabela.Value
            TabBoletim(UBound(TabBoletim)).nrCampoBoletim = snpCampoContraCheque!cdCampo.Value
            TabBoletim(UBound(TabBoletim)).dsLabelTela = snpCampoContraCheque!dsCampo.Value
            TabBoletim(UBound(TabBoletim)).tpCampo = snpCampoContraCheque!tpCampo.Value
            TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = snpCampoContraCheque!nrTamanho.Value
            TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = snpCampoContraCheque!nrDecimais.Value

            With TabBoletim(UBound(TabBoletim))
              ' idRepeticao is not among the required columns, so a null value defaults to "N".
              .idRepeticao = IIf(IsNull(snpCampoContraCheque!idRepeticao.Value), "N", snpCampoContraCheque!idRepeticao.Value)
            End With

            ' Val turns the key into a number, so "12" gives 12 and yields "S", while "0" or text
            ' that does not start with a digit gives 0 and yields "N".
            If Val(snpCampoContraCheque!cdChaveEstrangeira.Value) <> 0 Then
              TabBoletim(UBound(TabBoletim)).idConsistencia = "S"
            Else
              TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
            End If

            ' The raw key is kept alongside the S/N flag, so the specific key is still available
            ' after the flag is set.
            TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = snpCampoContraCheque!cdChaveEstrangeira.Value
            TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = snpCampoContraCheque!nmCampo.Value

          End If

          ' Without this step the loop would never reach EOF.
          snpCampoContraCheque.MoveNext()

        Loop

      End If

      ' From here on each block appends one computed field with a fixed code above the database
      ' range, no foreign key and no repetition; this one is free text of up to 30 characters.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9999
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Conteúdo Informado"
      TabBoletim(UBound(TabBoletim)).tpCampo = "A"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 30
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "CampoContracheque.dsConteudoInformado"

      ' Numeric field of width 15 with 2 decimal places.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9009
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Proventos/Vantagens"
      TabBoletim(UBound(TabBoletim)).tpCampo = "N"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 15
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 2
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "CampoContracheque.TotalProvVant"

      ' Unlike the two entries above, this and the following identifiers carry no
      ' "CampoContracheque." prefix.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9006
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Número Sequencial"
      TabBoletim(UBound(TabBoletim)).tpCampo = "N"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 6
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "nrSequencial"

      ' Alphanumeric entry of width 6, coded 9007.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9007
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Recuo"
      TabBoletim(UBound(TabBoletim)).tpCampo = "A"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 6
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "Recuo"

      ' Codes 9021 to 9023 hold print date, print time and issuing user, with widths 10, 5 and 30.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9021
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Data Emissão Contracheque"
      TabBoletim(UBound(TabBoletim)).tpCampo = "A"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 10
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "DtImpressaoCCheque"

      ' Width 5, alphanumeric, coded 9022.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9022
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Hora Impressão Contracheque"
      TabBoletim(UBound(TabBoletim)).tpCampo = "A"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 5
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "HrImpressaoCCheque"

      ' Widest of the three print entries at 30 characters.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9023
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Usuário Emissão CCheque"
      TabBoletim(UBound(TabBoletim)).tpCampo = "A"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 30
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "UsEmissaoCCheque"

      ' Credit date stored as alphanumeric with width 10, the same width as the print date.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9024
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Data de Crédito do Contracheque"
      TabBoletim(UBound(TabBoletim)).tpCampo = "A"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 10
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "DtCredito"

      ' Numeric, width 6, no decimals.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9025
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Número Controle Contracheque"
      TabBoletim(UBound(TabBoletim)).tpCampo = "N"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 6
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "NrControleCCheque"

      ' Alphanumeric description of width 20, code 9026.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9026
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Descrição da Situação Funcional"
      TabBoletim(UBound(TabBoletim)).tpCampo = "A"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 20
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "DsSituacaoFuncional"

      ' Alphanumeric description of width 30, code 9027.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9027
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Descrição do Grau de Instrução"
      TabBoletim(UBound(TabBoletim)).tpCampo = "A"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 30
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "DsGrauInstrucao"

      ' Codes 9028 to 9030 are dependent counts with width 2, so each value fits at most two
      ' digits.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9028
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Número de Dependentes IRRF"
      TabBoletim(UBound(TabBoletim)).tpCampo = "N"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 2
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "NroDependentesIRRF"

      ' Same shape as 9028: numeric, width 2, no decimals.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9029
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Número de Dependentes Sal. Familia"
      TabBoletim(UBound(TabBoletim)).tpCampo = "N"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 2
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "NroDependentesSalFam"

      ' Same shape as 9028 and 9029, under code 9030.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9030
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Número de Dependentes Ab. Fam."
      TabBoletim(UBound(TabBoletim)).tpCampo = "N"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 2
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "NroDependentesAboFam"

      ' Last entry appended, so after a successful load UBound(TabBoletim) equals its starting
      ' value plus the number of valid rows plus 15.
      ReDim Preserve TabBoletim(UBound(TabBoletim) + 1)
      TabBoletim(UBound(TabBoletim)).nrCampoBoletim = 9031
      TabBoletim(UBound(TabBoletim)).nrChaveEstrangeira = 0
      TabBoletim(UBound(TabBoletim)).dsLabelTela = "Número Sequencial Quebra por Lotação"
      TabBoletim(UBound(TabBoletim)).tpCampo = "N"
      TabBoletim(UBound(TabBoletim)).vlTamanhoCampo = 6
      TabBoletim(UBound(TabBoletim)).vlDecimaisCampo = 0
      TabBoletim(UBound(TabBoletim)).idConsistencia = "N"
      TabBoletim(UBound(TabBoletim)).idRepeticao = "N"
      TabBoletim(UBound(TabBoletim)).dsIdentificacaoCampo = "nrSequencialPorLotacao"

    End If

  End Sub

End Class
