' Looks up the payment date (DtPagamento) from DataPagamento for the current competence and stores
' it in locDtPgtoFilial. The query is built in glbSQL from shared calculation globals, then opened
' into glbSnapShot through supCreateRecordset. The calculation type, habilitation sequence and
' branch filters depend on whether the calculation is retroactive and on the license-premium
' parameters. A normal calculation with no row for its own branch tries once more with branch 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUTEXTO
Imports SULibrary.modSUMSG
Imports SULibrary.modSUDATA
Imports VBLibrary.VB6Methods
Imports GP.Extensoes

Partial Public Module modCALCULO


    Public Sub BuscaDataPgtoFilial(ByVal ehCalculoRetroativo As Boolean)

        glbSQL = "Select DataPagamento.DtPagamento From DataPagamento"
        ' The competence is glbDtRef when retroactive, otherwise glcDataCalculo, written inside #
        ' delimiters as a month/day/year literal.
        glbSQL = glbSQL & " Where dtCompetencia=#" & If(ehCalculoRetroativo, Format6(glbDtRef, "mm/dd/yyyy", 0, 0), Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0)) & "#"

        'Pagar Pecunia Licença Premio
        If GlcTipoCalculo = 9 And
            Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) And
            Not GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger Then
            ' Type 9 whose point period ends before the reference period starts, with no parcel
            ' payment, looks up type 10 rows under the retroactive sequence.
            glbSQL = glbSQL & " and tpCalculo = 10"
            glbSQL = glbSQL & " and sqHabilitacao = " & CStr(glcSqRetroativa)
        Else
            '15770
            glbSQL = glbSQL & " and tpCalculo = " & If(ehCalculoRetroativo, TipoCalculo.FolhaMensal, GlcTipoCalculo)

            'Pagar Pecunia Licença Premio no Aniversário do funcionário
            If GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger Then
                ' When the parcel flag is set, sequence 1 is used no matter what glcSqHabilitacao
                ' holds.
                glbSQL = glbSQL & " and sqHabilitacao = 1"
            Else
                glbSQL = glbSQL & " and sqHabilitacao = " & CStr(glcSqHabilitacao)
            End If
        End If

        If ehCalculoRetroativo Then
            glbSQL = glbSQL & " and cdFilial in (" & sncFuncionario("cdFilial").Value & ",0)"
            ' Descending order puts the employee's branch row ahead of the branch 0 row when the
            ' branch code is positive, so the first row read is the branch's own.
            glbSQL = glbSQL & " order by cdFilial desc"
        Else
            glbSQL = glbSQL & " and cdFilial=" & sncFuncionario("cdFilial").Value
        End If

        ' The block runs when the recordset was opened, the same success test as the fallback
        ' query uses.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            If Not ehCalculoRetroativo AndAlso glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "Select DataPagamento.DtPagamento From DataPagamento"
                glbSQL = glbSQL & " Where dtCompetencia=#" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"

                'Buscar data pagamento global
                If GlcTipoCalculo = 9 And Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
                    glbSQL = glbSQL & " and tpCalculo = 10"
                    glbSQL = glbSQL & " and sqHabilitacao = " & CStr(glcSqRetroativa)
                Else
                    glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
                    glbSQL = glbSQL & " and sqHabilitacao = " & CStr(glcSqHabilitacao)
                End If

                ' The fallback reads only branch 0 and ignores the parcel flag.
                glbSQL = glbSQL & " and cdFilial=0"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            If Not glbSnapShot.EOF Then

                ' With no row found, locDtPgtoFilial keeps its earlier value.
                locDtPgtoFilial = glbSnapShot("DtPagamento").Value

            End If
            glbSnapShot.Close()
        End If

    End Sub

End Module
