namespace JALTENOR.AR.Transmissao.CadastroContribuinteWS {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://cadastrocontribuinte.ws.tce.sc.gov.br/", ConfigurationName="CadastroContribuinteWS.CadastroContribuinte_alfa")]
    public interface CadastroContribuinte_alfa {
        
        // CODEGEN: Generating message contract since the operation enviar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroContribuinteWS.listarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroContribuinteWS.listar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroContribuinteWS.codigoMensagem))]
        [EnvelopeNamespaceAttribute(EnvelopeNamespaces=new string[] {
                "cad:http://cadastrocontribuinte.ws.tce.sc.gov.br/"})]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviarResponse1 enviar(JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviar1 request);
        
        // CODEGEN: Generating message contract since the operation enviar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviarResponse1> enviarAsync(JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviar1 request);
        
        // CODEGEN: Generating message contract since the operation listar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroContribuinteWS.listarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroContribuinteWS.listar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroContribuinteWS.codigoMensagem))]
        [EnvelopeNamespaceAttribute(EnvelopeNamespaces=new string[] {
                "cad:http://cadastrocontribuinte.ws.tce.sc.gov.br/"})]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        JALTENOR.AR.Transmissao.CadastroContribuinteWS.listarResponse1 listar(JALTENOR.AR.Transmissao.CadastroContribuinteWS.listar1 request);
        
        // CODEGEN: Generating message contract since the operation listar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroContribuinteWS.listarResponse1> listarAsync(JALTENOR.AR.Transmissao.CadastroContribuinteWS.listar1 request);
    }
}
