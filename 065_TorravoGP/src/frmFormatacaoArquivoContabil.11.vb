' Fills the form's shared TabBoletim array with field definitions: first the rows read from the
' database, then a fixed set of built-in pseudo-fields. subMoveCamposBordero builds one UNION
' query in glbSQL and opens it into snpCampoBaseDados through supCreateRecordset. It checks each
' row for missing key columns, appends complete rows to TabBoletim, and reports incomplete ones
' through locParametrosBorderoInvalidos and a message box. TabBoletim is never cleared here, so
' each call appends after whatever the array already holds.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls


Partial Public Class frmFormatacaoArquivoContabil
    Inherits frmBase
    ''' <summary>
    ''' Every entry is added the same way: ReDim Preserve grows the array by one, and each field is
    ''' written to the new top index. For example, an upper bound of 4 becomes 5, and slot 5
    ''' receives the values.
    ''' </summary>
    Private Sub subMoveCamposBordero()
        Dim sCampo As String

        glbSQL = "SELECT * FROM CampoBaseDadosIntegracao "
        ' The query actually run is the one built from this line on. It merges
        ' CampoBaseDadosIntegracao with VariavelCampo. Aliases give both halves the same column
        ' names, so the loop reads them alike. VariavelCampo rows get the constant values 'N' for
        ' idRepeticao and 0 for cdChaveEstrangeira.
        glbSQL = " SELECT dsCampo, nmCampo,tpCampo,nrTamanho,nrDecimais,cdCampo,idRepeticao,nmTabela,"
        glbSQL = glbSQL & " cdChaveEstrangeira from CampoBaseDadosIntegracao"
        glbSQL = glbSQL & " UNION SELECT dsLabelRelatorio as dsCampo,dsIdentificacaoCampo as nmCampo,tpCampo, "
        glbSQL = glbSQL & " vlTamanhoCampo as nrTamanho,vlDecimaisCampo as nrDecimais, "
        glbSQL = glbSQL & " nrVariavelCampo as cdCampo,'N' as idRepeticao,nmTabela, "
        glbSQL = glbSQL & " 0 as cdChaveEstrangeira "
        glbSQL = glbSQL & " from VariavelCampo"
        ' Only VariavelCampo rows whose cdVariavelTipo equals GlbTipoIntegracao join the union.
        ' The CampoBaseDadosIntegracao half is not filtered.
        glbSQL = glbSQL & " where cdVariavelTipo = " & GlbTipoIntegracao

        ' Everything below, including the fixed pseudo-fields and the Close, runs only when
        ' supCreateRecordset returns -1. Any other result leaves TabBoletim as it was.
        If supCreateRecordset(glbSQL, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, _
                              glbPlataforma, snpCampoBaseDados) = -1 Then

            sCampo = ""

            ' With no rows, the loop is skipped, but the fixed entries below are still appended.
            If Not snpCampoBaseDados.EOF Then
                ' The cursor moves to the last row and back before the loop, so iteration starts
                ' from the first row.
                snpCampoBaseDados.MoveLast(0)
                snpCampoBaseDados.MoveFirst()

                Do Until snpCampoBaseDados.EOF
                    ' The missing-column list is reset for each row, so a message names only that
                    ' row's gaps.
                    sCampo = ""
                    ' Each null key column appends ", " plus its label. For example, a row with
                    ' null nmTabela and tpCampo gives ", Nome da Tabela, Tipo de Campo". The list
                    ' therefore always begins with a comma whenever it is not empty.
                    If IsNull(snpCampoBaseDados("cdCampo").Value) Then
                        sCampo = sCampo & ", Código do campo"
                    End If

                    If IsNull(snpCampoBaseDados("dsCampo").Value) Then
                        sCampo = sCampo & ", Descrição do Campo"
                    End If

                    If IsNull(snpCampoBaseDados("nmTabela").Value) Then
                        sCampo = sCampo & ", Nome da Tabela"
                    End If

                    If IsNull(snpCampoBaseDados("nmCampo").Value) Then
                        sCampo = sCampo & ", Nome do Campo"
                    End If

                    If IsNull(snpCampoBaseDados("tpCampo").Value) Then
                        sCampo = sCampo & ", Tipo de Campo"
                    End If

                    ' An incomplete row is reported and left out of TabBoletim. The flag is set to
                    ' True here and nowhere reset in this method, so one bad row keeps it True for
                    ' the rest of the run.
                    If sCampo <> "" Then
                        locParametrosBorderoInvalidos = True
                        ' The message uses cdCampo to identify the row, even though cdCampo may
                        ' itself be the missing value.
                        supSMsgBox("Parâmetro(s) do campo " & snpCampoBaseDados("cdCampo").Value & " com valores inválidos em: " & sCampo, vbExclamation)
                    Else

                        ' Only number, label, table, type, size and decimals are copied from the
                        ' row. nrTamanho and nrDecimais are assigned without a null check.
                        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

                        'Campo
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = snpCampoBaseDados("cdCampo").Value
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = snpCampoBaseDados("dsCampo").Value
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = snpCampoBaseDados("nmTabela").Value

                        'Tipo
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = snpCampoBaseDados("tpCampo").Value

                        'Tamanho
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = snpCampoBaseDados("nrTamanho").Value

                        'Decimais
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = snpCampoBaseDados("nrDecimais").Value
                    End If
                    ' The cursor advances whether the row was accepted or rejected, so one bad row
                    ' does not stop the rest from loading.
                    snpCampoBaseDados.MoveNext()
                Loop

            End If

            ' From here on, fixed pseudo-fields are appended in this order: 9001 to 9008, then
            ' 9010, 9011, 9013, 9014 and 9999. Codes 9009 and 9012 are not created.
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

            'Campo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9001
            ' System date: type "D", size 10, no decimals.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Data do Sistema"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "D"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).idConsistencia = "N"
            ' Only 9001 and 9002 set idConsistencia and dsIdentificacaoCampo, pointing at
            ' CampoBoletim columns. They leave nmTabela unset, while the later entries set
            ' nmTabela to "CampoBaseDados" instead.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.dtSistema"

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

            'Campo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9002
            ' System time: type "H", size 5.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Hora do Sistema"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "H"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 5
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).idConsistencia = "N"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.nrHoraSistema"

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

            'Campo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9003
            ' Numeric entry of width 1 with no decimals.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Campo Zerado"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            'Tipo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            'Tamanho
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
            'Decimais
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

            'Campo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9004
            ' Alphanumeric entry of width 1.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Brancos"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            'Tipo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "A"
            'Tamanho
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
            'Decimais
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

            'Campo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9005
            ' The only fixed entry with decimals: 15 positions, 2 of them decimal.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Campo Totalizador"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            'Tipo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            'Tamanho
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 15
            'Decimais
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 2

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

            'Campo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9006
            ' Numeric sequence of 8 positions.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Número Sequência"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            'Tipo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            'Tamanho
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
            'Decimais
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

            'Campo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9007
            ' Numeric count of 10 positions.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Total de Lançamentos"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            'Tipo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            'Tamanho
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
            'Decimais
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

            'Campo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9008
            ' Alphanumeric, 1 position.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Tipo de Registro"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            'Tipo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "A"
            'Tamanho
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
            'Decimais
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9010
            ' Numeric, 4 positions.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Ano de Retenção"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            'Tipo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            'Tamanho
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 4
            'Decimais
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9011
            ' Alphanumeric, 12 positions, the widest alphanumeric fixed entry.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Nome do Arquivo"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            'Tipo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "A"
            'Tamanho
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 12
            'Decimais
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9013
            ' Numeric, 1 position.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Espécie de Beneficiário"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            'Tipo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            'Tamanho
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
            'Decimais
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9014
            ' Numeric, 8 positions, the same shape as entry 9006.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Total de Registros"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            'Tipo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            'Tamanho
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
            'Decimais
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            ' Last entry, code 9999. Its type is a single space and its size is 0, unlike every
            ' other entry, which fixes both.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9999
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Conteúdo Informado"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            'Tipo
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = " "
            'Tamanho
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 0
            'Decimais
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            ' The recordset is closed only on the success path, after all fixed entries have been
            ' appended.
            snpCampoBaseDados.Close()

        End If

    End Sub

End Class
