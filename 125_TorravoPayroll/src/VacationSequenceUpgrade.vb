' Sends each vacation concession that clashes by month with another concession of the same
' contract to HierarquiaConcessaoFeriasSequencializa, along with its contract and start month.
' AtualizarGPG does nothing.
Imports VBLibrary

Public Class VacationSequenceUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        SequencializaConcessaoFerias()

    End Sub

    Private Sub SequencializaConcessaoFerias()
        ' Seculariza as concessões de férias 11/06/2020

        Dim rcsSeq As DAORecordset
        ' A row qualifies when inTemDoisPeriodos is 0 and at least two rows of its contract,
        ' itself included, share its start or end month and its payment or payroll month. For
        ' example, two such concessions each count 2.
        funConsultaSQLEx("
SELECT A.CdMatricula, A.SqContrato, A.DtInicioConcessao FROM PERIODOCONCESSAO A
WHERE A.inTemDoisPeriodos = 0
  AND (SELECT COUNT(*) FROM PERIODOCONCESSAO B
       WHERE A.CdMatricula = B.CdMatricula
	     AND A.SqContrato = B.SqContrato
         AND A.inTemDoisPeriodos = B.inTemDoisPeriodos
		 AND ( (Format(A.DtInicioConcessao,'yyyyMM') = Format(B.DtInicioConcessao,'yyyyMM') Or (Format(A.DtFimConcessao,'yyyyMM')  = Format(B.DtFimConcessao,'yyyyMM'))) ) 
	     AND ( Format(A.dtPagamento,'yyyyMM')  = Format(B.dtPagamento,'yyyyMM') or Format(A.dtPgtoFolha,'yyyyMM') = Format(B.dtPgtoFolha,'yyyyMM') )
	     ) > 1
ORDER BY A.CdMatricula, A.SqContrato
", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC, rcsSeq)

        While Not rcsSeq.EOF()
            HierarquiaConcessaoFeriasSequencializa(rcsSeq.Item("CdMatricula").Value,
                                                   rcsSeq.Item("SqContrato").Value,
                                                   "01/" & VB6Methods.Format6(rcsSeq.Item("DtInicioConcessao").Value, "mm/yyyy", 0, 0))
            rcsSeq.MoveNext()
        End While

    End Sub
End Class
