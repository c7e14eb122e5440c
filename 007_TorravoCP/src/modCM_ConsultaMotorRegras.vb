' Resolves a field name and raw value into display text. The four code fields build a SELECT in
' the shared glbSQL, open it on the integration database through supCreateRecordset and copy the
' first row's column into the ByRef parRetorno. The two flag fields are mapped to Sim/Não text in
' memory. The Boolean result is True whenever the lookup ran, even if no row or case matched, and
' False when the recordset could not be opened or an error was raised.
Option Explicit On
Option Strict On

Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Module modCM_ConsultaMotorRegras

    ''' <summary>
    ''' parRetorno is only written when a row is found or a flag case runs, so on EOF or an
    ''' unhandled field name it keeps whatever the caller passed in.
    ''' </summary>
    Public Function fugCM_MotorRegrasDescricao(parCampo As String, parValor As String, ByRef parRetorno As String) As Boolean

        Dim i As Integer
        Dim dbsLocal As DAODatabase
        Dim rdoLocal As DAORecordset

        On Error GoTo ErrorHandler

        ' UCase$ makes the match case-insensitive, e.g. "cm_cdalmoxarifado" selects the same
        ' branch as the upper-case name.
        Select Case UCase$(parCampo)

            ' Returns the code itself zero-padded to four characters, not a description, e.g.
            ' value "7" reads back as "0007". Val keeps only the leading numeric part, so "12ab"
            ' queries 12 and an empty value queries 0.
            Case "CM_CDUNIDADEGESTORA"
                '--------------------------------------------------------------------------------------
                glbSQL = "SELECT RIGHT('0000' + CAST(cdUnidadeGestora as VARCHAR(4)),4) AS cdUnidadeGestora FROM UNIDADEGESTORA WHERE cdUnidadeGestora = " & Val(parValor)

                i = supCreateRecordset(glbSQL, Ndx_Banco_CP, dbsLocal, glbDatabaseIntegracao, TIPORECORDSET_DOWNLOAD, V_BLOQUEIO_OTIMISTA, rdoLocal)

                ' Any non-zero status from supCreateRecordset leaves the function with its default
                ' False result, before any recordset is read.
                If i <> 0 Then Exit Function

                If Not rdoLocal.EOF Then
                    parRetorno = CStr(rdoLocal.Fieldx("cdUnidadeGestora").Value)
                End If

                rdoLocal.Close()
                '--------------------------------------------------------------------------------------
            Case "CM_CDALMOXARIFADO"
                '--------------------------------------------------------------------------------------
                glbSQL = "SELECT dsAlmoxarifado FROM ALMOXARIFADO WHERE cdAlmoxarifado = " & Val(parValor)

                i = supCreateRecordset(glbSQL, Ndx_Banco_CP, dbsLocal, glbDatabaseIntegracao, TIPORECORDSET_DOWNLOAD, V_BLOQUEIO_OTIMISTA, rdoLocal)

                If i <> 0 Then Exit Function

                If Not rdoLocal.EOF Then
                    parRetorno = CStr(rdoLocal.Fieldx("dsAlmoxarifado").Value)
                End If

                rdoLocal.Close()
                '--------------------------------------------------------------------------------------
            Case "CM_CDCLASSIFICACAO"
                '--------------------------------------------------------------------------------------
                glbSQL = "SELECT dsClassificacao FROM CLASSIFICACAO WHERE cdClassificacao = " & Val(parValor)

                i = supCreateRecordset(glbSQL, Ndx_Banco_CP, dbsLocal, glbDatabaseIntegracao, TIPORECORDSET_DOWNLOAD, V_BLOQUEIO_OTIMISTA, rdoLocal)

                If i <> 0 Then Exit Function

                If Not rdoLocal.EOF Then
                    parRetorno = CStr(rdoLocal.Fieldx("dsClassificacao").Value)
                End If

                rdoLocal.Close()
                '--------------------------------------------------------------------------------------
            Case "CM_CDTIPOOPERACAO"
                '--------------------------------------------------------------------------------------
                glbSQL = "SELECT dsTipoOperacao FROM TIPOOPERACAO WHERE cdTipoOperacao = " & Val(parValor)

                i = supCreateRecordset(glbSQL, Ndx_Banco_CP, dbsLocal, glbDatabaseIntegracao, TIPORECORDSET_DOWNLOAD, V_BLOQUEIO_OTIMISTA, rdoLocal)

                If i <> 0 Then Exit Function

                If Not rdoLocal.EOF Then
                    parRetorno = CStr(rdoLocal.Fieldx("dsTipoOperacao").Value)
                End If

                rdoLocal.Close()
                '--------------------------------------------------------------------------------------
            Case "CM_CDTIPOOPERACAOSAIDA"
                '--------------------------------------------------------------------------------------
                glbSQL = "SELECT dsTipoOperacao FROM TIPOOPERACAO WHERE cdTipoOperacao = " & Val(parValor)

                ' Runs the same TIPOOPERACAO query as CM_CDTIPOOPERACAO, so both field names give
                ' the same description for the same code.
                i = supCreateRecordset(glbSQL, Ndx_Banco_CP, dbsLocal, glbDatabaseIntegracao, TIPORECORDSET_DOWNLOAD, V_BLOQUEIO_OTIMISTA, rdoLocal)

                If i <> 0 Then Exit Function

                If Not rdoLocal.EOF Then
                    parRetorno = CStr(rdoLocal.Fieldx("dsTipoOperacao").Value)
                End If

                rdoLocal.Close()
                '--------------------------------------------------------------------------------------
            Case "CM_INCONSUMO"
                '--------------------------------------------------------------------------------------
                parRetorno = If(Val(parValor) = 0, "Não", If(parValor = "1", "Sim", ""))
                '--------------------------------------------------------------------------------------
            Case "CM_INMOVTOAJUSTEEXERCANT"
                '--------------------------------------------------------------------------------------
                parRetorno = If(Val(parValor) = 0, "Não (Movimentação Normal)", If(parValor = "1", "Sim", ""))
                '--------------------------------------------------------------------------------------
        End Select

        ' The flag cases also arrive here. Any value whose Val is 0, including empty or
        ' non-numeric text, gives the "Não" text. Exactly "1" gives "Sim", and anything else, such
        ' as "2" or " 1", gives an empty string.
        fugCM_MotorRegrasDescricao = True

        Exit Function
ErrorHandler:
        ' Shows the translated error to the user and returns False, so callers only need to test
        ' the result.
        supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONEXCLAMATION)
        Exit Function
        Resume

    End Function

End Module
