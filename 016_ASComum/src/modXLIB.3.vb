' Sets up a zero-balance starting point for one material in one almoxarifado, and provides small
' lookups for stock balance, LocalFisico data and TipoMaterial names. funImplantaMovtoSaldoZero
' runs its steps in order: a zeroed Movimento row, a fresh zeroed Saldo row, a zeroed SaldoMensal
' row for the previous month if none exists, a DataMovimento row if the almoxarifado has none, and
' optionally zero-quantity MaterialVencimento lots taken from glbLoteMaterial. Every function
' builds its SQL in the shared glbSQL variable and runs it through supCreateRecordset or
' supValorSQL, so each statement must be run before the next one overwrites glbSQL. On an error
' each function shows a translated message and returns its default result (0, False or an empty
' value).
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPath
Imports SULibrary.modSUEntradaOperador
Imports SULibrary.modSUMsgDigitacao
Imports SULibrary.modSUClass
Imports System.Math
Imports System.Data.SqlClient
Imports System.Windows.Forms
Partial Public Module modXLIB

    '* ----------------------------------------------------------------------------------------------------------------*
    '   Implanta a movimentação de um Material em determinado Almoxarifado quando estiver zerado saldo              *
    '* ----------------------------------------------------------------------------------------------------------------*
    Public Function funImplantaMovtoSaldoZero( _
            ByVal pcdAlmoxarifado As Double, _
            ByVal pcdMaterial As Integer, _
            ByVal pdtMovimento As Date, _
            Optional ByVal pinVencimento As Boolean = False,
            Optional ByVal parNrLancamento As Double = 0) As Short

        'VERIFICA SE OCORREREU UM ERRO
        On Error GoTo DeuErro

        'DECLARACAO DE VARIAVEIS
        Dim winData As String

        ' Variáveis de apoio

        Dim wrsVencimento As DAORecordset
        ' winData receives the movement date moved back to day 01 of its month; only the Movimento
        ' row uses it.
        winData = ""
        Dim i As Short
        ' One clsMaterialVencimento instance is reused for every matching lot, because Inicializa
        ' reloads it for each almoxarifado/material/lote.
        Dim objMV As New clsMaterialVencimento

        'INSERE UM REGISTRO
        glbSQL = "INSERT INTO Movimento ("
        glbSQL = glbSQL & "cdAlmoxarifado, "
        glbSQL = glbSQL & "cdOperacao, "
        glbSQL = glbSQL & "nrDocumento, "
        glbSQL = glbSQL & "cdFornecedor, "
        glbSQL = glbSQL & "cdMaterial, "
        glbSQL = glbSQL & "nrLancamento, "
        glbSQL = glbSQL & "dtMovimento, "
        glbSQL = glbSQL & "vlCustoMedio, "
        glbSQL = glbSQL & "vlCustoItem, "
        glbSQL = glbSQL & "cdMotivo, "
        glbSQL = glbSQL & "qtdeRequisitada, "
        glbSQL = glbSQL & "qtdeFornecida, "
        glbSQL = glbSQL & "qtdeDevolvida, "
        glbSQL = glbSQL & "qtdeTransferida, "
        glbSQL = glbSQL & "qtdeComprada, "
        glbSQL = glbSQL & "vlFornecido, "
        glbSQL = glbSQL & "sldQuantidade, "
        glbSQL = glbSQL & "sldValor, "
        glbSQL = glbSQL & "vlPrecoUnitario, "
        glbSQL = glbSQL & "nrNota, "
        glbSQL = glbSQL & "nrSerie, "
        glbSQL = glbSQL & "nrRequisicao, "
        glbSQL = glbSQL & "nrRecibo, "
        glbSQL = glbSQL & "dtEmissao, "
        glbSQL = glbSQL & "cdOrgaoReduzido, "
        glbSQL = glbSQL & "cdAlmoxarifadoOrigem, "
        glbSQL = glbSQL & "cdAlmoxarifadoDestino, "
        glbSQL = glbSQL & "inIncideDesconto, "
        glbSQL = glbSQL & "inAplicacaoImediata, "
        glbSQL = glbSQL & "qtdeEntrada, "
        glbSQL = glbSQL & "qtdeSaida, "
        glbSQL = glbSQL & "inIncideIPI, "
        glbSQL = glbSQL & "perIPI, "
        glbSQL = glbSQL & "cdtqCombustivel) "
        glbSQL = glbSQL & "VALUES ("
        ' The VALUES list must match the 34 columns above in count and order: 12 zeros fill
        ' vlCustoMedio through vlPrecoUnitario, four blank strings fill nrNota through nrRecibo,
        ' Null fills dtEmissao, and 10 zeros fill cdOrgaoReduzido through cdtqCombustivel.
        glbSQL = glbSQL & pcdAlmoxarifado
        glbSQL = glbSQL & ", " & 0
        ' nrDocumento is stored as a single space inside double quotes rather than as an empty
        ' string.
        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & pcdMaterial
        ' A positive parNrLancamento is used as given; zero or a negative value uses the number
        ' returned by funProcuraProximoLancamento.
        If parNrLancamento > 0 Then
            glbSQL = glbSQL & ", " & parNrLancamento
        Else
            glbSQL = glbSQL & ", " & funProcuraProximoLancamento()
        End If
        ' Right(...,7) keeps the "MM/yyyy" tail of the date's dd/MM/yyyy text, so day 15 of month
        ' 03 becomes "01/03/yyyy". It is then reformatted to mm/dd/yyyy inside # delimiters, the
        ' date literal form this SQL uses.
        winData = "01/" & Right(pdtMovimento, 7)
        glbSQL = glbSQL & ", #" & VB6Methods.Format6(winData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
        glbSQL = glbSQL & ", " & " Null"
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ")"
        ' If any statement fails the function exits with 0, and the earlier statements are not
        ' undone here, so a partial setup can remain.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            Exit Function
        End If

        'APAGA SALDOS ATUAIS DO ALMOXARIFADO / MATERIAL
        glbSQL = "DELETE Saldo "
        glbSQL = glbSQL & "WHERE CDALMOXARIFADO = " & pcdAlmoxarifado
        glbSQL = glbSQL & " AND cdMaterial = " & pcdMaterial
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            Exit Function
        End If

        'INSERE NOVO SALDO
        glbSQL = "INSERT INTO Saldo ("
        glbSQL = glbSQL & "cdAlmoxarifado, "
        glbSQL = glbSQL & "cdMaterial, "
        glbSQL = glbSQL & "cdLocalFisico, "
        glbSQL = glbSQL & "sldQuantidade, "
        glbSQL = glbSQL & "sldValor, "
        glbSQL = glbSQL & "qtdeRequisicaoPendente, "
        glbSQL = glbSQL & "qtdePedida, "
        glbSQL = glbSQL & "vlUltimaCompra, "
        glbSQL = glbSQL & "dtUltimaCompra, "
        glbSQL = glbSQL & "dtUltimoMovimento, "
        glbSQL = glbSQL & "cdUltimoFornecedor, "
        glbSQL = glbSQL & "vlCustoMedio) "
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & pcdAlmoxarifado
        glbSQL = glbSQL & ", " & pcdMaterial
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        ' dtUltimaCompra stays Null, while dtUltimoMovimento gets the full movement date and not
        ' the day-01 date used in Movimento.
        glbSQL = glbSQL & ", " & " Null"
        glbSQL = glbSQL & ", #" & VB6Methods.Format6(pdtMovimento, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            Exit Function
        End If

        'INSERI SALDO MENSAL
        Dim winMesesAno As String = Mid(VB6VariantMethods.DateAdd6("m", -1, pdtMovimento), 4, 2)
        winMesesAno += Mid(VB6VariantMethods.DateAdd6("m", -1, pdtMovimento), 7, 4)

        Dim wrsSaldoMensal As DAORecordset
        glbSQL = "SELECT cdMaterial FROM SaldoMensal"
        glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
        glbSQL = glbSQL & " AND cdMaterial = " & pcdMaterial
        ' The key is appended without quotes, so it is compared as a number, and a leading zero in
        ' the month does not change the value.
        glbSQL = glbSQL & " AND MesAnoSaldo = " & winMesesAno
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma, wrsSaldoMensal) Then
            Exit Function
        End If

        'VERIFICA SE JÁ EXISTE
        If wrsSaldoMensal.EOF Then
            'INSERI CASO NAO
            glbSQL = "INSERT INTO SaldoMensal ("
            glbSQL = glbSQL & "cdAlmoxarifado, "
            glbSQL = glbSQL & "cdMaterial, "
            glbSQL = glbSQL & "MesAnoSaldo, "
            glbSQL = glbSQL & "sldQuantidade, "
            glbSQL = glbSQL & "sldValor, "
            glbSQL = glbSQL & "qtdeRequisicaoPendente, "
            glbSQL = glbSQL & "qtdePedida, "
            glbSQL = glbSQL & "vlUltimaCompra, "
            glbSQL = glbSQL & "dtUltimaCompra, "
            glbSQL = glbSQL & "dtUltimoMovimento, "
            glbSQL = glbSQL & "cdUltimoFornecedor, "
            glbSQL = glbSQL & "vlCustoMedio) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & pcdAlmoxarifado
            glbSQL = glbSQL & ", " & pcdMaterial
            glbSQL = glbSQL & ", " & winMesesAno
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & " Null"
            glbSQL = glbSQL & ", " & " Null"
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
                Exit Function
            End If
        End If
        ' The snapshot is closed on both branches. The Exit Function paths above return without
        ' closing it.
        wrsSaldoMensal.Close()

        'INSERE DATA DE MOVIMENTO NO ALMOXARIFADO SE NECESSARIO
        Dim wrsDataMovimento As DAORecordset
        ' The check uses the almoxarifado alone, so an existing DataMovimento row keeps its date
        ' and is never updated to pdtMovimento.
        glbSQL = "SELECT * FROM DataMovimento WHERE cdAlmoxarifado = " & pcdAlmoxarifado
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma, wrsDataMovimento) Then
            Exit Function
        End If
        If wrsDataMovimento.EOF Then
            glbSQL = "INSERT INTO DataMovimento ("
            glbSQL = glbSQL & "cdAlmoxarifado,"
            glbSQL = glbSQL & "dtMovimento)"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & pcdAlmoxarifado
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(pdtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
                ' The recordset is closed before leaving so a failed insert does not leave it
                ' open.
                wrsDataMovimento.Close()
                Exit Function
            End If
        End If
        wrsDataMovimento.Close()


        'Vencimento de Material
        If pinVencimento Then

            glbSQL = " Select * from MaterialVencimento"
            glbSQL = glbSQL & " Where cdAlmoxarifado =" & pcdAlmoxarifado
            glbSQL = glbSQL & " And cdMaterial =" & pcdMaterial
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, _
                                 TipoRecordset.snpSnapshot, _
                                 glbPlataforma, _
                                 wrsVencimento) Then
                Exit Function
            End If

            ' Lots are created only when the pair has no MaterialVencimento rows at all. If even
            ' one lot exists, nothing from glbLoteMaterial is added.
            If wrsVencimento.EOF Then
                ' The loop starts at index 1, so element 0 of the global glbLoteMaterial array is
                ' never read. Only entries whose cdMaterial matches pcdMaterial are used.
                For i = 1 To VB6ArrayMethods.UBound6(glbLoteMaterial, 1)
                    If (glbLoteMaterial(i).cdMaterial = pcdMaterial) Then
                        ' Failing to load the lot aborts the whole function with 0, even though
                        ' the Movimento and Saldo changes are already written.
                        If objMV.Inicializa(pcdAlmoxarifado, pcdMaterial, glbLoteMaterial(i).lote) = False Then
                            Exit Function
                        End If

                        ' An ID of zero or less is treated as no stored record for this lote. The
                        ' validity date is then copied from the array entry, the quantity is set
                        ' to 0, and Grava saves it.
                        If objMV.ID <= 0 Then
                            objMV.dtValidade = glbLoteMaterial(i).dtValidade
                            objMV.sldQuantidade = 0
                            If objMV.Grava = False Then
                                Exit Function
                            End If
                        End If
                    End If
                Next
            End If
            wrsVencimento.Close()
        End If

        ' Assigning True to this Short result stores -1, so callers see -1 on success and 0 on any
        ' early exit or error.
        funImplantaMovtoSaldoZero = True

        Exit Function

DeuErro:
        ' The error is translated and shown, and the result stays 0.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function
        Resume

    End Function

    ''' <summary>
    ''' Returns the sldQuantidade of the first Saldo row for the almoxarifado/material pair. It
    ''' returns 0 when there is no row, when the query fails, or when an exception occurs.
    ''' </summary>
    Public Function funProcuraQtdeSaldo(pcdAlmoxarifado As Short, pcdMaterial As Integer) As Decimal

        Try

            Dim wrsSaldo As DAORecordset

            funProcuraQtdeSaldo = 0

            glbSQL = "SELECT sldQuantidade FROM Saldo WHERE cdAlmoxarifado = " & pcdAlmoxarifado
            glbSQL = glbSQL & " AND cdMaterial = " & pcdMaterial
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma, wrsSaldo) Then
                funProcuraQtdeSaldo = 0
                Exit Function
            End If

            If wrsSaldo.EOF() = False Then
                ' Only the current (first) record is read, so if several Saldo rows exist for the
                ' pair, the others are not added. A Null quantity fails the Decimal conversion and
                ' ends in the Catch with 0.
                funProcuraQtdeSaldo = wrsSaldo("sldQuantidade").Value
            End If

            ' The recordset is not closed when the query fails or when the Catch runs.
            wrsSaldo.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            funProcuraQtdeSaldo = 0
        End Try

    End Function

    '* ----------------------------------------------------------------------------*
    '   Procura o Descrição do local fisico                                      *
    '* ----------------------------------------------------------------------------*
    Public Function funProcuraDsLocalFisico(ByVal pcdLocalFisico As Integer) As String

        Try

            ' The lookup filters on cdLocalFisicoReduzido. It passes the query, the column name
            ' and vbNullString to supValorSQL, which produces the returned description.
            funProcuraDsLocalFisico = supValorSQL("SELECT dsLocalFisico FROM LocalFisico" _
                                                & " WHERE cdLocalFisicoReduzido = " & pcdLocalFisico, _
                                                    0, _
                                                    glbDataBaseODBC, _
                                                    "dsLocalFisico", _
                                                    vbNullString)

        Catch ex As Exception
            ' On an exception the result is never assigned, so the caller receives Nothing rather
            ' than an empty string.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

    '* ----------------------------------------------------------------------------*
    '   Procura a Natureza do local fisico                                       *
    '* ----------------------------------------------------------------------------*
    Public Function funProcuraNaturezaLocalFisico(ByVal pcdLocalFisico As Integer) As String

        Try

            ' Same lookup as funProcuraDsLocalFisico, but it reads the inNatureza column of the
            ' same LocalFisico row.
            funProcuraNaturezaLocalFisico = supValorSQL("SELECT inNatureza FROM LocalFisico" _
                                                & " WHERE cdLocalFisicoReduzido = " & pcdLocalFisico, _
                                                    0, _
                                                    glbDataBaseODBC, _
                                                    "inNatureza", _
                                                    vbNullString)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

    '* ----------------------------------------------------------------------------*
    '   Procura a descrição de um Tipo de Material                               *
    '* ----------------------------------------------------------------------------*
    Public Function funProcuraTpMaterialAF(ByVal parCodigo As Integer) As String

        Try

            Dim rsTpMaterial As DAORecordset
            ' The empty string is preset so that a missing TipoMaterial row or a failed query
            ' returns "" to the caller.
            funProcuraTpMaterialAF = ""

            If Not supCreateRecordset("SELECT nmTpMaterial FROM TipoMaterial " _
                        & " WHERE cdTpMaterial = " & parCodigo, _
                        0, _
                        glbDatabase, _
                        glbDataBaseODBC, _
                        TipoRecordset.snpSnapshot, _
                        glbPlataforma, _
                        rsTpMaterial) Then
                Exit Function
            End If

            If rsTpMaterial.EOF = False Then
                ' The name comes only from the first matching row; cdTpMaterial is expected to
                ' identify a single type.
                funProcuraTpMaterialAF = rsTpMaterial("NmTpMaterial").Value
            End If

            rsTpMaterial.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

End Module
