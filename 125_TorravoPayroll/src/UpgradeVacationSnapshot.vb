' Keeps a copy of the acquisition periods, then repairs collective-vacation periods whose
' concession has no matching acquisition row. SalvaFerias runs first, so the copy holds the rows
' as they were before CorrecaoFerias rewrites them. CorrecaoFerias updates each matching period,
' reloads the employee into sncFuncionario, and calls AtualizaPeriodoFerias.
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

Public Class UpgradeVacationSnapshot
    Inherits clsVersaoBase

    Public Sub New()

    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    ''' <summary>
    ''' The second CorrecaoFerias call queries again, so it reaches only concessions whose start
    ''' still matches no acquisition row after the first pass's updates.
    ''' </summary>
    Public Overrides Sub AtualizarBaseEmpresa()
        SalvaFerias()
        CorrecaoFerias()
        CorrecaoFerias()
    End Sub

    Sub SalvaFerias()
        ' SELECT INTO creates the target table from PERIODOAQUISICAO's columns and copies all of
        ' its rows.
        funExecutaSQLEx("Select * into PERIODOAQUISICAOv5200114 from PERIODOAQUISICAO", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

    End Sub

    Sub CorrecaoFerias()
        Dim RsCorrecao As DAORecordset
        Dim Sql As String
        Dim ContLimite As Integer
        Dim LimiteRegProc As Integer

        ' Selects concessions of employees whose vacation type has InColetivo = -1 and that start
        ' the day after that type's DT_FECHAMENTO. Only concessions whose period start matches no
        ' acquisition start for the same employee qualify. For the same NrPeriodo, DTInicio takes
        ' one acquisition start by TOP 1 with no ORDER BY, and NrReg counts those rows.
        Sql = "select Pc.CdMatricula,PC.sqContrato, PC.DtInicioPeriodo,PC.NrPeriodo,PC.DtInicioConcessao,INs.DT_FECHAMENTO,PC.NrDiasFeriasConcedidas, 
                    (
                    Select top 1 dtInicioPeriodo DtInicioPeriodo from PeriodoAquisicao PA
                    where PA.CdMatricula = PC.CdMatricula
                    and PA.SqContrato = PC.SqContrato
                    and PA.NrPeriodo = PC.NrPeriodo
                    ) as DTInicio,
                    (
                    Select count(*) DtInicioPeriodo from PeriodoAquisicao PA
                    where PA.CdMatricula = PC.CdMatricula
                    and PA.SqContrato = PC.SqContrato
                    and PA.NrPeriodo = PC.NrPeriodo
                    ) as NrReg

                    from PERIODOConcessao PC inner join Funcionario FUN
                     on Fun.cdMatricula = PC.cdMatricula and FUN.SqContrato = PC.sqContrato
                     inner join InstalacaoFerias INs on INs.CdTipoFerias = FUN.CdTipoFerias
                     where InColetivo = -1
                     and DtInicioPeriodo not in(Select DtInicioPeriodo from PERIODOAQUISICAO PA 
                     where PA.CdMatricula = PC.CdMatricula 
                     and PA.SqContrato = PC.SqContrato)
                     and PC.DtInicioConcessao = dateadd(day,1,INs.DT_FECHAMENTO)"

        funConsultaSQLEx(Sql, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC, RsCorrecao)

        glcDataCalculo = glbDtRef

        While Not RsCorrecao.EOF
            ' Rows with the concession's NrPeriodo take the concession's period start. Their end
            ' and both suspension dates become DT_FECHAMENTO, and their balance becomes 0.
            ' Entitled, acquired and calculated days are all set to the days granted, so 20 days
            ' granted gives 20, 20, 20 with a balance of 0.
            Sql = String.Format("update PERIODOAQUISICAO
                set DtInicioSuspensao = '{0}'
                 , DtFimSuspensao = '{1}'
                 , NrDiasSaldoFeriasPeriodo =0 
                 , nrDiasFeriasDireito = {2}
                 , NrDiasAdquiridos = {3}
                 , NrDiasFeriasCalculadas = {4}
                 , dtInicioPeriodo = '{5}'
                 , DtFimPeriodo ='{6}'
                 where cdmatricula = {7}
                 and sqContrato = {8}
                 And NrPeriodo = {9}", VB6Methods.Format6(RsCorrecao("DT_FECHAMENTO").Value, "mm/dd/yyyy", 0, 0),
                                 VB6Methods.Format6(RsCorrecao("DT_FECHAMENTO").Value, "mm/dd/yyyy", 0, 0),
                                 CLng(RsCorrecao("NrDiasFeriasConcedidas").Value), CLng(RsCorrecao("NrDiasFeriasConcedidas").Value), CLng(RsCorrecao("NrDiasFeriasConcedidas").Value),
                                 VB6Methods.Format6(RsCorrecao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0),
                                 VB6Methods.Format6(RsCorrecao("DT_FECHAMENTO").Value, "mm/dd/yyyy", 0, 0),
                                 CLng(RsCorrecao("CdMatricula").Value), CShort(RsCorrecao("SqContrato").Value), CShort(RsCorrecao("nrPeriodo").Value))
            ' When several rows share that period number (NrReg above 1), the update is narrowed
            ' to the row starting on DTInicio; with a single row, the period number alone picks
            ' it.
            If IsDate(RsCorrecao("DtInicio").Value) And CInt(RsCorrecao("NrReg").Value) > 1 Then
                Sql = Sql & "and dtInicioPeriodo = '" & VB6Methods.Format6(RsCorrecao("DtInicio").Value, "mm/dd/yyyy", 0, 0) & "'"
            End If

            funExecutaSQLEx(Sql, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
            glbSQL = "select cdMatricula,Sqcontrato,cdFilial, cdEscalaTrabalho,  dtRescisao, cdTipoFerias, DtUltPerFerGoz, dtAdmissao , dtRescisao , NrPeriodo , cdVinculoEmpregaticio "
            glbSQL = glbSQL & " From Funcionario "
            glbSQL = glbSQL & " where cdMatricula = " & CLng(RsCorrecao("CdMatricula").Value)
            glbSQL = glbSQL & " and SqContrato = " & CShort(RsCorrecao("SqContrato").Value)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, sncFuncionario) Then
                Exit Sub
            End If
            AtualizaPeriodoFerias(RsCorrecao("CdMatricula").Value, RsCorrecao("SqContrato").Value)
            RsCorrecao.MoveNext()
        End While

    End Sub


End Class
