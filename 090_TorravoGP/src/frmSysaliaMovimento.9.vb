' Looks up payroll amounts and code translations for this form. Two functions sum monthly values
' from FichaFinanceira for one registration, contract, pension fund and competence date. They
' choose the calculation type and the deduction verba columns from the 13th-salary checkbox, the
' termination date and locTrasitaRescisaoFolha. The other two map marital-status and termination
' codes onto the Sysalia tables. Queries run through supCreateRecordset, and results without an
' explicit recordset are read from the shared glbSnapShot, so each value is read before the
' snapshot is closed. Failed queries raise nothing: they fall back to 0, the input code or a fixed
' text.
Imports SULibrary
Imports VBLibrary

Partial Class frmSysaliaMovimento
    Inherits Torravo.GP.frmBase

    '==============================================================================================
    '= Variaveis da Reescisao                                                                     =
    '==============================================================================================

    Private Function ProcuraDescEmpresa(PMatricula, PContrato, PData, PFundo, PdtRescisao) As Double
        ' Running total across the regular-payroll query and the 13th-salary query. It is copied
        ' into the result only after every query in the branch has succeeded.
        Dim locValorNor As Double

        ' The result starts at 0, so any Exit Function below, or a 13th-salary query that fails,
        ' returns 0 rather than a partial sum.
        ProcuraDescEmpresa = 0
        ' With the checkbox ticked, only calculation type 6 is summed against the company's
        ' 13th-salary deduction verba, and the termination date is ignored.
        If chk13.Value = 1 Then        ' Gerar Valores de 13 Rescisorio
            ' The competence date is formatted month-first and wrapped in # as a date literal.
            ' sqHabilitacao is fixed at 1, and joining on cdFundoPrevidencia picks which verba
            ' column of TipoFundoPrevidencia counts.
            If supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" & _
               " Where (FichaFinanceira.cdMatricula = " & PMatricula & _
                       " and FichaFinanceira.sqContrato  = " & PContrato & ")" & _
                       " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo & _
                       " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) _
                    & "#" _
                    & " and FichaFinanceira.tpcalculo = 6" _
                    & " and FichaFinanceira.sqHabilitacao = 1" _
                    & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdverbaDescEmp13Slr)", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = True Then
                ' SUM over no matching rows gives a single row holding Null, so the IsNull guard
                ' below is what turns 'no entries' into 0. The EOF test covers an empty snapshot.
                If glbSnapShot.EOF = False Then
                    ' IIf evaluates both branches, which is harmless here because reading a Null
                    ' Value does not fail.
                    ProcuraDescEmpresa = IIf(IsNull(glbSnapShot![Total].Value), 0, glbSnapShot![Total].Value)
                End If
                ' The snapshot is closed only inside the success branch, because a failed call
                ' leaves nothing to close.
                glbSnapShot.Close()
            End If
        Else
            ' Buscas valores de descontos e reescisao
            If IsNull(PdtRescisao) = False Then
                ' A non-zero locTrasitaRescisaoFolha reads the folha/férias deduction from
                ' calculation type 9; otherwise it is read from type 1. Either way, the type-1
                ' 13th-salary amount is added next.
                If locTrasitaRescisaoFolha <> 0 Then
                    If supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" & _
                       " Where (FichaFinanceira.cdMatricula = " & PMatricula & _
                               " and FichaFinanceira.sqContrato  = " & PContrato & ")" & _
                               " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo & _
                               " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) _
                            & "#" _
                            & " and FichaFinanceira.tpcalculo = 9" _
                            & " and FichaFinanceira.sqHabilitacao = 1" _
                            & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaDescEmpFolFer)", _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = True Then
                        If glbSnapShot.EOF = False Then
                            locValorNor = IIf(IsNull(glbSnapShot![Total].Value), 0, glbSnapShot![Total].Value)
                        End If
                        glbSnapShot.Close()
                    Else
                        ' A failure here returns the initial 0 and skips the 13th-salary query.
                        Exit Function
                    End If
                Else
                    If supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" & _
                       " Where (FichaFinanceira.cdMatricula = " & PMatricula & _
                               " and FichaFinanceira.sqContrato  = " & PContrato & ")" & _
                               " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo & _
                               " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) _
                            & "#" _
                            & " and FichaFinanceira.tpcalculo = 1" _
                            & " and FichaFinanceira.sqHabilitacao = 1" _
                            & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaDescEmpFolFer)", _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = True Then
                        If glbSnapShot.EOF = False Then
                            locValorNor = IIf(IsNull(glbSnapShot![Total].Value), 0, glbSnapShot![Total].Value)
                        End If
                        glbSnapShot.Close()
                    Else
                        Exit Function
                    End If
                End If
                ' The termination branch always adds the type-1 13th-salary deduction. Example: a
                ' folha/férias sum of 150.00 plus a 13th sum of 50.00 returns 200.00, but if this
                ' query fails the 150.00 is dropped and 0 is returned.
                If supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" & _
                   " Where (FichaFinanceira.cdMatricula = " & PMatricula & _
                           " and FichaFinanceira.sqContrato  = " & PContrato & ")" & _
                           " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo & _
                           " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) _
                        & "#" _
                        & " and FichaFinanceira.tpcalculo = 1" _
                        & " and FichaFinanceira.sqHabilitacao = 1" _
                        & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdverbaDescEmp13Slr)", _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = True Then
                    If glbSnapShot.EOF = False Then
                        ' The addition is done here and not in the earlier queries, which
                        ' overwrite locValorNor.
                        locValorNor = locValorNor + IIf(IsNull(glbSnapShot![Total].Value), 0, glbSnapShot![Total].Value)
                    End If
                    glbSnapShot.Close()
                Else
                    Exit Function
                End If
            Else
                ' With no termination date, only the type-9 folha/férias deduction is read, with
                ' no 13th-salary component.
                If supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" & _
                   " Where (FichaFinanceira.cdMatricula = " & PMatricula & _
                           " and FichaFinanceira.sqContrato  = " & PContrato & ")" & _
                           " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo & _
                           " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) _
                        & "#" _
                        & " and FichaFinanceira.tpcalculo = 9" _
                        & " and FichaFinanceira.sqHabilitacao = 1" _
                        & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaDescEmpFolFer)", _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = True Then
                    If glbSnapShot.EOF = False Then
                        locValorNor = IIf(IsNull(glbSnapShot![Total].Value), 0, glbSnapShot![Total].Value)
                    End If
                    glbSnapShot.Close()
                Else
                    Exit Function
                End If
            End If
            ' This line is reached only when every query in the chosen branch succeeded.
            ProcuraDescEmpresa = locValorNor
        End If
    End Function

    ''' <summary>
    ''' Mirrors ProcuraDescEmpresa with the same branches, calculation types and failure handling,
    ''' but sums the employee-side verbas. The regular part matches either cdVerbaDescFolha or
    ''' cdVerbaDescFerias, and the 13th part uses cdVerbaDesc13Slr.
    ''' </summary>
    Private Function ProcuraDescFuncionario(PMatricula, PContrato, PData, PFundo, PdtRescisao) As Double
        Dim locValorNor As Double

        ' Any failed query below leaves this 0 as the returned value.
        ProcuraDescFuncionario = 0
        ' Checkbox ticked: only the type-6 13th-salary employee deduction is returned, whatever
        ' the termination date.
        If chk13.Value = 1 Then        ' Gerar Valores de 13 Rescisorio
            If supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" & _
               " Where (FichaFinanceira.cdMatricula = " & PMatricula & _
                       " and FichaFinanceira.sqContrato  = " & PContrato & ")" & _
                       " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo & _
                       " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) _
                    & "#" _
                    & " and FichaFinanceira.tpcalculo = 6" _
                    & " and FichaFinanceira.sqHabilitacao = 1" _
                    & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaDesc13Slr)", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = True Then
                If glbSnapShot.EOF = False Then
                    ProcuraDescFuncionario = IIf(IsNull(glbSnapShot![Total].Value), 0, glbSnapShot![Total].Value)
                End If
                glbSnapShot.Close()
            End If
        Else
            If IsNull(PdtRescisao) = False Then
                ' The same switch as in ProcuraDescEmpresa: non-zero locTrasitaRescisaoFolha
                ' selects calculation type 9, otherwise type 1, for the folha-or-férias sum.
                If locTrasitaRescisaoFolha <> 0 Then
                    If supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" & _
                       " Where (FichaFinanceira.cdMatricula = " & PMatricula & _
                               " and FichaFinanceira.sqContrato  = " & PContrato & ")" & _
                               " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo & _
                               " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) _
                            & "#" _
                            & " and FichaFinanceira.tpcalculo = 9" _
                            & " and FichaFinanceira.sqHabilitacao = 1" _
                            & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaDescFolha" _
                            & " or FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaDescFerias)", _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = True Then
                        If glbSnapShot.EOF = False Then
                            locValorNor = IIf(IsNull(glbSnapShot![Total].Value), 0, glbSnapShot![Total].Value)
                        End If
                        glbSnapShot.Close()
                    Else
                        Exit Function
                    End If
                Else
                    If supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" & _
                       " Where (FichaFinanceira.cdMatricula = " & PMatricula & _
                               " and FichaFinanceira.sqContrato  = " & PContrato & ")" & _
                               " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo & _
                               " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) _
                            & "#" _
                            & " and FichaFinanceira.tpcalculo = 1" _
                            & " and FichaFinanceira.sqHabilitacao = 1" _
                            & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaDescFolha" _
                            & " or FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaDescFerias)", _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = True Then
                        If glbSnapShot.EOF = False Then
                            locValorNor = IIf(IsNull(glbSnapShot![Total].Value), 0, glbSnapShot![Total].Value)
                        End If
                        glbSnapShot.Close()
                    Else
                        Exit Function
                    End If
                End If
                ' Adds the employee 13th-salary deduction from calculation type 1. Example: 80.00
                ' folha/férias plus 20.00 13th returns 100.00, while a failure here returns 0.
                If supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" & _
                   " Where (FichaFinanceira.cdMatricula = " & PMatricula & _
                           " and FichaFinanceira.sqContrato  = " & PContrato & ")" & _
                           " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo & _
                           " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) _
                        & "#" _
                        & " and FichaFinanceira.tpcalculo = 1" _
                        & " and FichaFinanceira.sqHabilitacao = 1" _
                        & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaDesc13Slr)", _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = True Then
                    If glbSnapShot.EOF = False Then
                        ' The only query that accumulates; the earlier folha/férias queries
                        ' assign.
                        locValorNor = locValorNor + IIf(IsNull(glbSnapShot![Total].Value), 0, glbSnapShot![Total].Value)
                    End If
                    glbSnapShot.Close()
                Else
                    Exit Function
                End If
            Else
                ' Without a termination date, only the type-9 folha-or-férias sum is returned.
                If supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" & _
                   " Where (FichaFinanceira.cdMatricula = " & PMatricula & _
                           " and FichaFinanceira.sqContrato  = " & PContrato & ")" & _
                           " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo & _
                           " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) _
                        & "#" _
                        & " and FichaFinanceira.tpcalculo = 9" _
                        & " and FichaFinanceira.sqHabilitacao = 1" _
                        & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaDescFolha" _
                        & " or FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaDescFerias)", _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = True Then
                    If glbSnapShot.EOF = False Then
                        locValorNor = IIf(IsNull(glbSnapShot![Total].Value), 0, glbSnapShot![Total].Value)
                    End If
                    glbSnapShot.Close()
                Else
                    Exit Function
                End If
            End If
            ' Assigned only after every query in the branch succeeded, so partial totals never
            ' escape.
            ProcuraDescFuncionario = locValorNor
        End If
    End Function

    ''' <summary>
    ''' Translates a local marital-status code into cdEstadoCivilSysalia. The code is concatenated
    ''' unquoted into the WHERE clause, so it must be numeric or a valid SQL expression.
    ''' </summary>
    Private Function ProcuraEstadoCivil(PEstadoCivil) As String
        If Not supCreateRecordset("Select * from SysaliaEstadoCivil" & _
            " where cdEstadoCivil = " & PEstadoCivil, _
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            ' If the query fails, the input code is returned unchanged as a string, so callers get
            ' the untranslated value rather than an error.
            ProcuraEstadoCivil = PEstadoCivil
            Exit Function
        End If
        ' An unmapped code also falls back to the input value. The snapshot is closed first
        ' because the query did open it.
        If glbSnapShot.EOF = True Then
            ProcuraEstadoCivil = PEstadoCivil
            glbSnapShot.Close()
            Exit Function
        End If
        ' If several rows match, only the first row's mapping is used.
        ProcuraEstadoCivil = glbSnapShot![cdEstadoCivilSysalia].Value
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Returns a Sysalia situation for a contract, either as a numeric code when POpcao is "N" or,
    ''' for any other POpcao, as a Portuguese label.
    ''' </summary>
    Private Function ProcuraSituacao(PMatricula, PContrato, POpcao) As String
        ' A private recordset holds the HistoricoRescisao row because the second lookup goes to
        ' glbSnapShot. Reading cdDesligamento from the shared snapshot after that query would be
        ' unsafe.
        Dim LocRecordset As DAORecordset

        If Not supCreateRecordset("Select * from HistoricoRescisao" & _
            " Where cdMatricula = " & PMatricula & _
            "   and sqContrato  = " & PContrato, _
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, _
            glbPlataforma, LocRecordset) Then
            ' "0" on a failed history query, for either option.
            ProcuraSituacao = "0"
            Exit Function
        End If

        ' No termination history means the contract counts as active: code "10" or the label
        ' "Ativo".
        If LocRecordset.EOF = True Then
            If POpcao = "N" Then
                ProcuraSituacao = "10"
            Else
                ProcuraSituacao = "Ativo"
            End If
            LocRecordset.Close()
            Exit Function
        End If
        ' Only the first HistoricoRescisao row's cdDesligamento is used when a contract has
        ' several.
        If Not supCreateRecordset("Select * from SysaliaSituacao" & _
                    " Where cdDesligamento = " & LocRecordset![cdDesligamento].Value, _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            ' When the situation lookup fails, the "N" option still returns "10" while the label
            ' option returns an empty string.
            If POpcao = "N" Then
                ProcuraSituacao = "10"
            Else
                ProcuraSituacao = ""
            End If
            LocRecordset.Close()
            glbSnapShot.Close()
            Exit Function
        End If

        ' No matching SysaliaSituacao row returns "" for both options, unlike the missing-history
        ' case, which returns "10"/"Ativo".
        If glbSnapShot.EOF = False Then
            If POpcao = "N" Then
                ' The raw cdSituacaoSysalia is returned as text, so codes outside the four
                ' labelled below still pass through here.
                ProcuraSituacao = glbSnapShot![cdSituacaoSysalia].Value
            Else
                If glbSnapShot.EOF = True Then
                    ProcuraSituacao = ""
                Else
                    ' Only 10, 11, 30 and 31 have labels. For example, a code of 20 yields "" for
                    ' the label option but "20" for option "N".
                    Select Case glbSnapShot![cdSituacaoSysalia].Value
                        Case 10
                            ProcuraSituacao = "Ativo"
                        Case 11
                            ProcuraSituacao = "Inativo"
                        Case 30
                            ProcuraSituacao = "Exonerado"
                        Case 31
                            ProcuraSituacao = "Falecido"
                        Case Else
                            ProcuraSituacao = ""
                    End Select
                End If
            End If
        Else
            ProcuraSituacao = ""
        End If
        ' Both recordsets are closed on this normal path; each early exit above closes whatever it
        ' had opened.
        LocRecordset.Close()
        glbSnapShot.Close()
    End Function

End Class
