' Handles the Delete button for the legal-act movement screen. Work proceeds only when
' supConfirmaExclusao returns True. If optGeraSeleciona is set, it hands off to
' GravaSeleciona(False). Otherwise it opens a transaction and deletes MovimentoAtoLegal rows one
' by one, writing a log entry after each delete. The rows come from the recordset built from
' glfSqlLeitura when optMatricula is set, or else from the glfMovimento array. On success it
' commits, calls DeletaFiltroResultadoCod(0, 0, 35) and clears the form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls
Imports VBLibrary

Imports System.Windows.Forms

Partial Public Class clrMovimentoAtoLegal
  Inherits SUControlador

  Public Sub sbbButtonBar_Exclui()

    'Propósito: Ao Clicar no Botão Excluir Remove o(s) Movimento(s) de Ato Legal
    'Resolução: Solicitação de Confirmação
    '           Remove o(s) Movimento(s) de Ato Legal


    Dim mlrMovimento As DAORecordset


    If supConfirmaExclusao() Then

      ' The selection mode skips the grid check, the authorization check and the transaction here,
      ' leaving the work to GravaSeleciona.
      If optGeraSeleciona.Value = True Then

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        GravaSeleciona(False)

      Else
        ' With no grid rows there is nothing to delete, so the user is warned and focus returns to
        ' the grid.
        If trgMovimento.Rows = 0 Then
          supSMsgBox("Falta informar o Movimento.", vbExclamation)
          supVoltaCampo(trgMovimento)
          Exit Sub
        End If

        Try
          Screen6.MousePointer = MousePointerConstants.vbHourglass


          ' Exit Sub inside Try still runs Finally, so the mouse pointer is restored even when
          ' authorization is refused.
          If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
          Else
            Exit Sub
          End If

          '...Abertura da Transação
          supBeginTrans()

          If optMatricula.Value Then

            ' Reads the rows to delete with the query already held in glfSqlLeitura, into a memory
            ' recordset.
            If Not supCreateRecordset(glfSqlLeitura, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   TipoRecordset.Memoria, glbPlataforma, mlrMovimento) Then Exit Sub

            Do While Not mlrMovimento.EOF


              ' Each row is deleted by its four key columns: matricula, contract, movement type
              ' and effectiveness type.
              If Not supCreateRecordset(String.Format("DELETE FROM MovimentoAtoLegal " & vbNewLine &
                                    "                                 WHERE CdMatricula        = {0}" & vbNewLine &
                                    "                                   AND SqContrato         = {1}" & vbNewLine &
                                    "                                   AND cdTipoMovimentoAto = {2}" & vbNewLine &
                                    "                                   AND cdTipoEfetividade  = {3}",
                                    mlrMovimento("cdMatricula").Value, mlrMovimento("Sqcontrato").Value,
                                    mlrMovimento("cdTipoMovimentoAto").Value, mlrMovimento("cdtipoEfetividade").Value),
                                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Banco, glbPlataforma) Then
                ' Closes the source recordset before leaving when a delete fails.
                mlrMovimento.Close()
                Exit Sub
              End If

              ' The log is built from the same row just deleted, and the movement type description
              ' is looked up in AtoTipoMovimento.
              glfDescricaoLog = "EXC MOVIMENTO ATO LEGAL - Matrícula:" & mlrMovimento("cdMatricula").Value
              glfDescricaoLog &= " ;Contrato:" & mlrMovimento("Sqcontrato").Value
              glfDescricaoLog &= " ;Tipo Movto Ato:" & mlrMovimento("cdTipoMovimentoAto").Value & " - " & BuscaDescricao("AtoTipoMovimento", mlrMovimento("cdTipoMovimentoAto").Value, "cdTipoMovimentoAto", "DsTipoMovimentoAto", "")
              glfDescricaoLog &= " ;Data Início:" & mlrMovimento("dtInicioValidade").Value
              glfDescricaoLog &= " ;Data Fim:" & mlrMovimento("DtFinalValidade").Value
              glfDescricaoLog &= " ;Ocorrências:" & mlrMovimento("nrOcorrencia").Value
              glfDescricaoLog &= " ;Tipo Docto Legal:" & mlrMovimento("cdTipoDocumentoLegal").Value
              glfDescricaoLog &= " ;Ano Docto:" & mlrMovimento("dtAnoDocumentoLegal").Value
              glfDescricaoLog &= " ;Nr.Docto:" & mlrMovimento("nrDocumentoLegal").Value

              supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)

              mlrMovimento.MoveNext()

            Loop

            mlrMovimento.Close()


          Else
            ' Walks the second dimension of glfMovimento from 1. Column 1 holds the matricula, 2
            ' the contract, 15 the movement type and 6 the effectiveness type, and rows with an
            ' empty column 1 are skipped.
            For glfContador = 1 To UBound6(glfMovimento, 2)
              If Not glfMovimento(1, glfContador) = "" Then
                ' InStr returns the position of the first "-", so any nonzero result counts as
                ' True.
                If InStr(glfMovimento(1, glfContador), "-") Then
                  ' Drops the character just before the last one, which is where a check-digit
                  ' dash sits. For example, "12345-6" has length 7, so Mid(1, 5) gives "12345",
                  ' Mid(7, 1) gives "6", and the result is "123456".
                  glfcdMatricula = Mid(glfMovimento(1, glfContador), 1, Len6(glfMovimento(1, glfContador)) - 2) & _
                  Mid(glfMovimento(1, glfContador), Len6(glfMovimento(1, glfContador)), 1)
                Else
                  glfcdMatricula = glfMovimento(1, glfContador)
                End If


                If Not supCreateRecordset(String.Format("DELETE FROM MovimentoAtoLegal " & vbNewLine &
                                     "                                     WHERE CdMatricula        = {0}" & vbNewLine &
                                     "                                       AND SqContrato         = {1}" & vbNewLine &
                                     "                                       AND cdTipoMovimentoAto = {2}" & vbNewLine &
                                     "                                       AND cdTipoEfetividade  = {3}",
                                     glfcdMatricula, glfMovimento(2, glfContador), glfMovimento(15, glfContador), glfMovimento(6, glfContador)),
                                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Banco, glbPlataforma) Then Exit Sub


                ' This log keeps the matricula as shown in the grid, dash included, and takes the
                ' type description from column 19.
                glfDescricaoLog = "EXC MOVIMENTO ATO LEGAL - Matrícula:" & glfMovimento(1, glfContador)
                glfDescricaoLog &= " ;Contrato:" & glfMovimento(2, glfContador)
                glfDescricaoLog &= " ;Tipo do Ato:" & glfMovimento(4, glfContador) & " - " & glfMovimento(19, glfContador)
                glfDescricaoLog &= " ;Data Início:" & glfMovimento(8, glfContador)
                glfDescricaoLog &= " ;Data Fim:" & glfMovimento(10, glfContador)
                glfDescricaoLog &= " ;Ocorrências:" & glfMovimento(9, glfContador)
                glfDescricaoLog &= " ;Tipo Docto Legal:" & glfMovimento(11, glfContador)
                glfDescricaoLog &= " ;Ano Docto:" & glfMovimento(13, glfContador)
                glfDescricaoLog &= " ;Nr.Docto:" & glfMovimento(14, glfContador)


                supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)

              End If
            Next
          End If

          '...Atualização Efetuada com Sucesso
          '.. atualiza TRANSACAO
          supCommitTrans()

          ' Runs only after the commit, so saved filter results and the form are cleared only when
          ' every delete succeeded.
          Call DeletaFiltroResultadoCod(0, 0, 35)


          supLimpaForm(Me.Form)

        Catch ex As Exception
          ' Errors are passed to supTrataErro using the legacy Err object rather than ex.
          Call supTrataErro(Err, Nothing)
          Exit Sub
        Finally
          Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

      End If

    End If

  End Sub

End Class
