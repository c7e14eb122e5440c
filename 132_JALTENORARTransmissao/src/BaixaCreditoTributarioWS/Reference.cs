namespace JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS {
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="listar", WrapperNamespace="http://baixacreditotributario.ws.tce.sc.gov.br/", IsWrapped=true)]
    public class listar1 {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://baixacreditotributario.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true)]
        public System.Nullable<int> codigoUg;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://baixacreditotributario.ws.tce.sc.gov.br/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string chaveToken;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://baixacreditotributario.ws.tce.sc.gov.br/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int competencia;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://baixacreditotributario.ws.tce.sc.gov.br/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int PAGINA;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://baixacreditotributario.ws.tce.sc.gov.br/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute("filtros", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public item[] filtros;
        
        public listar1() {
        }
        
        public listar1(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, item[] filtros) {
            this.codigoUg = codigoUg;
            this.chaveToken = chaveToken;
            this.competencia = competencia;
            this.PAGINA = PAGINA;
            this.filtros = filtros;
        }
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class BaixaCreditoTributario_alfaClient : System.ServiceModel.ClientBase<JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.BaixaCreditoTributario_alfa>, JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.BaixaCreditoTributario_alfa {
        
        public BaixaCreditoTributario_alfaClient() {
        }
        
        public BaixaCreditoTributario_alfaClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public BaixaCreditoTributario_alfaClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public BaixaCreditoTributario_alfaClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public BaixaCreditoTributario_alfaClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviarResponse1 JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.BaixaCreditoTributario_alfa.enviar(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviar1 request) {
            return base.Channel.enviar(request);
        }
        
        public JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.responseTCEWS enviar(string chaveToken, int competencia, JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.baixaCreditoTributario[] baixaCreditoTributario) {
            JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviar1 inValue = new JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.baixaCreditoTributario = baixaCreditoTributario;
            JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviarResponse1 retVal = ((JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.BaixaCreditoTributario_alfa)(this)).enviar(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviarResponse1> JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.BaixaCreditoTributario_alfa.enviarAsync(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviar1 request) {
            return base.Channel.enviarAsync(request);
        }
        
        public System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviarResponse1> enviarAsync(string chaveToken, int competencia, JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.baixaCreditoTributario[] baixaCreditoTributario) {
            JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviar1 inValue = new JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.baixaCreditoTributario = baixaCreditoTributario;
            return ((JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.BaixaCreditoTributario_alfa)(this)).enviarAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listarResponse1 JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.BaixaCreditoTributario_alfa.listar(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listar1 request) {
            return base.Channel.listar(request);
        }
        
        public JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.responseTCEWS listar(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.item[] filtros) {
            JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listar1 inValue = new JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listarResponse1 retVal = ((JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.BaixaCreditoTributario_alfa)(this)).listar(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listarResponse1> JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.BaixaCreditoTributario_alfa.listarAsync(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listar1 request) {
            return base.Channel.listarAsync(request);
        }
        
        public System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listarResponse1> listarAsync(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.item[] filtros) {
            JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listar1 inValue = new JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            return ((JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.BaixaCreditoTributario_alfa)(this)).listarAsync(inValue);
        }
    }
}
