' Checks admission and appointment records and returns one critique for each missing or
' out-of-range field it finds. Every critique is tagged with the output file name
' "AdmissaoNomeacao.txt". The single shared function walks the records in order and skips any
' record whose rescission date falls before the start of its registration bimester. The checks are
' independent, so one record can produce several messages. The reporting window runs from the
' first to the last entry of the bimester list, and an optional retroactive window can accept act
' dates outside it.
Namespace AdmissaoNomeacao
Public Class AdmissaoNomeacaoCritica

    ''' <summary>
    ''' listBimestres must not be empty, since First and Last throw on an empty list even when pList
    ''' is empty. It is expected in order, with First holding the earliest start and Last the latest
    ''' end.
    ''' </summary>
    Public Shared Function ObterCriticas(pList As List(Of AdmissaoNomeacao), ano As Integer, listBimestres As List(Of GPComum.Bimestre), parDataInicioRetroativo As Date, parDataFimRetroativo As Date) As List(Of Critica.Critica)

        Dim _result As New List(Of Critica.Critica)

        ' If the list holds the first and second bimesters, the window runs from the start of the
        ' first to the end of the second. Every record's act date is judged against this shared
        ' window.
        Dim dtIniBimestre As Date = listBimestres.First.DataInicio
        Dim dtFimBimestre As Date = listBimestres.Last.DataFim

        Dim _ano As Integer = Convert.ToInt32(ano)

        For Each item As AdmissaoNomeacao In pList

            ' An unset Date equals Nothing (DateTime.MinValue), so the left side means "has a
            ' rescission date". And does not short-circuit, so BimestreRegitro is read for every
            ' record and must not be Nothing. Records without a rescission date are still checked.
            If Not (item.dtRescisao <> Nothing And item.dtRescisao < item.BimestreRegitro.DataInicio) Then

                ' VB string equality treats Nothing as empty, so a null act number is flagged too.
                ' A whitespace-only number is not flagged.
                If item.numeroAto = String.Empty Then
                    Dim c As New Critica.Critica
                    c.Arquivo = "AdmissaoNomeacao.txt"
                    Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} não possui número do ato informado.", item.CdMatricula.ToString(), item.SqContrato.ToString())
                    c.Mensagem = msg
                    _result.Add(c)
                End If

                ' Dates compared to Nothing are checked against their default value, which here
                ' means no date was supplied.
                If item.dataInicioVigenciaAto = Nothing Then
                    Dim c As New Critica.Critica
                    c.Arquivo = "AdmissaoNomeacao.txt"
                    Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} não possui data de inicio da vigência do ato informado.", item.CdMatricula.ToString(), item.SqContrato.ToString())
                    c.Mensagem = msg
                    _result.Add(c)
                End If

                If item.codigoCargo = 0 Then
                    Dim c As New Critica.Critica
                    c.Arquivo = "AdmissaoNomeacao.txt"
                    Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} não possui cargo informado.", item.CdMatricula.ToString(), item.SqContrato.ToString())
                    c.Mensagem = msg
                    _result.Add(c)
                End If

                ' This branch runs only when the cargo is set but the quadro type is zero. In that
                ' case the cargo vigência date is never checked. The ElseIf runs when the quadro
                ' type is nonzero or the cargo is zero, and a zero cargo was already reported
                ' above.
                If item.tipoQuadro = 0 And item.codigoCargo <> 0 Then
                    Dim c As New Critica.Critica
                    c.Arquivo = "AdmissaoNomeacao.txt"
                    Dim msg As String = String.Format("Cargo código {0} não possui tipo de quadro parametrizado", item.codigoCargo)
                    c.Mensagem = msg
                    _result.Add(c)
                ElseIf item.dataInicioVigenciaCargo = Nothing Then
                    Dim c As New Critica.Critica
                    c.Arquivo = "AdmissaoNomeacao.txt"
                    Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} não possui data de inicio de vigência do cargo informado.", item.CdMatricula.ToString(), item.SqContrato.ToString())
                    c.Mensagem = msg
                    _result.Add(c)
                End If

                If item.dataPosse = Nothing Then
                    Dim c As New Critica.Critica
                    c.Arquivo = "AdmissaoNomeacao.txt"
                    Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} não possui data de posse informado.", item.CdMatricula.ToString(), item.SqContrato.ToString())
                    c.Mensagem = msg
                    _result.Add(c)
                End If

                If item.tipoAto = 0 Then
                    Dim c As New Critica.Critica
                    c.Arquivo = "AdmissaoNomeacao.txt"
                    Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} não possui tipo do ato informado.", item.CdMatricula.ToString(), item.SqContrato.ToString())
                    c.Mensagem = msg
                    _result.Add(c)
                End If

                If item.dataAto = Nothing Then
                    Dim c As New Critica.Critica
                    c.Arquivo = "AdmissaoNomeacao.txt"
                    Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} não possui data do ato informado.", item.CdMatricula.ToString(), item.SqContrato.ToString())
                    c.Mensagem = msg
                    _result.Add(c)
                Else
                    ' An act date outside the bimester window is only a candidate for a critique.
                    ' Whether it is reported depends on the retroactive parameters.
                    If (item.dataAto < dtIniBimestre Or item.dataAto > dtFimBimestre) Then
                        ' A start date later than Nothing means a retroactive window was supplied.
                        ' An act dated one month before the bimester window, with a retroactive
                        ' window covering that month, passes without a critique.
                        If parDataInicioRetroativo > Nothing Then
                            If (item.dataAto < parDataInicioRetroativo) Or (item.dataAto > parDataFimRetroativo) Then
                                Dim c As New Critica.Critica
                                c.Arquivo = "AdmissaoNomeacao.txt"
                                ' The message quotes the bimester window, not the retroactive one,
                                ' even though the retroactive window decided this case.
                                Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} está com data de movimentação do ato fora do período de {2} até {3}.", item.CdMatricula.ToString(), item.SqContrato.ToString(), dtIniBimestre.ToString("d"), dtFimBimestre.ToString("d"))
                                c.Mensagem = msg
                                _result.Add(c)
                            End If
                        Else
                            ' With no retroactive window given, every act date outside the
                            ' bimester window is reported.
                            Dim c As New Critica.Critica
                            c.Arquivo = "AdmissaoNomeacao.txt"
                            Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} está com data de movimentação do ato fora do período de {2} até {3}.", item.CdMatricula.ToString(), item.SqContrato.ToString(), dtIniBimestre.ToString("d"), dtFimBimestre.ToString("d"))
                            c.Mensagem = msg
                            _result.Add(c)
                        End If
                    End If
                End If

                ' The accumulation fields are required only when the indicator equals "S". Any
                ' other value, including Nothing, skips all three checks.
                If item.indicativoAcumulacaoCargo = "S" Then
                    ' IsNullOrWhiteSpace also rejects blank text, so this check is stricter than
                    ' the act-number check.
                    If (String.IsNullOrWhiteSpace(item.nomeCargoAcumulado)) Then
                        Dim c As New Critica.Critica
                        c.Arquivo = "AdmissaoNomeacao.txt"
                        Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} não possui nome do cargo acumulativo informado.", item.CdMatricula.ToString(), item.SqContrato.ToString())
                        c.Mensagem = msg
                        _result.Add(c)
                    End If
                    If (String.IsNullOrWhiteSpace(item.descricaoCargaHoraria)) Then
                        Dim c As New Critica.Critica
                        c.Arquivo = "AdmissaoNomeacao.txt"
                        Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} não possui descrição da carga horária informado.", item.CdMatricula.ToString(), item.SqContrato.ToString())
                        c.Mensagem = msg
                        _result.Add(c)
                    End If
                    If (item.quantidadeCargaHoraria = 0) Then
                        Dim c As New Critica.Critica
                        c.Arquivo = "AdmissaoNomeacao.txt"
                        Dim msg As String = String.Format("Funcionário matricula {0} e sequência contrato {1} não possui quantidade carga horária informado.", item.CdMatricula.ToString(), item.SqContrato.ToString())
                        c.Mensagem = msg
                        _result.Add(c)
                    End If
                End If

            End If

        Next 'item

        ' The result list is created up front, so the caller always gets a list. It is empty when
        ' no record fails a check.
        Return _result

    End Function

End Class
End Namespace
