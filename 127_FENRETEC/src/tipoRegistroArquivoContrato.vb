''' <summary>
''' Numbering starts at 1, so the default value 0 is not a valid record type.
''' </summary>
Public Enum tipoRegistroArquivoContrato
    CONTRATO = 1
    ''' <summary>
    ''' Único relacionamento com o arquivo de Aditivo é que este irá substituir o de contrato.
    ''' </summary>
    CONTRATO_ADITIVO = 2
    ''' <summary>
    ''' Serão exportados apenas os dados que foram alterados, comparando os dados(notificação) com o contrato.
    '''     Será feito relacionamento com o arquivo de Contrato Original.
    '''     Para os aditivos enviados individualmente, será verificado se o contrato original já foi enviado. 
    '''     Deve ser enviado no mesmo arquivo com o contrato, caso o aditivo ou addenda tenha ocorrido posteriormente.
    '''     Apenas os campos alterados e o número do contrato original devem ser preenchidos obrigatoriamente.
    '''     A data de referência, o N.L do contrato original devem ser preenchidos, ainda que existam apenas os demais dados alterados.
    '''     Lembrando que, existem campos do arquivo de contrato que não podem ser alterados, como órgão, etc. Estes não devem ser enviados.
    '''     Esse filtro irá agrupar os aditivos ocorridos no mesmo exercício que foram enviados pelos usuários ao TCE, 
    '''     antes da primeira virada do sistema.
    ''' </summary>
    ADITIVO = 3
End Enum
