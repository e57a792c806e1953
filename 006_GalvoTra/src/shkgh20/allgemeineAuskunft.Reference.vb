Option Strict On
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml.Serialization


Namespace GalvoTra.shkgh20
	
	''' <summary>
	''' SOAP client: each call serializes the request object into a document-literal body under the
	''' binding's namespace and posts it to Url. It then deserializes the reply. The base
	''' SoapHttpClientProtocol handles HTTP and timeouts, and raises a SOAP fault from the server as
	''' a SoapException.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("SharpDevelop", "4.2.2.8818-3d0b926b"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Web.Services.WebServiceBindingAttribute(Name:="AllgemeineAuskuenfteBeanBinding", [Namespace]:="http://service.shk-connect.de")>  _
	Public Class allgemeineAuskuenfteService
		Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
		
		''' <summary>
		''' The optional argument lets a caller point the same client at another endpoint, such as a
		''' test server; without it the built-in service address is used.
		''' </summary>
		Sub New(Optional p_Url As String="http://shkgh20.shk-connect.de/services/AllgemeineAuskuenfte")
			MyBase.New()
			' Invoke and BeginInvoke read Url when each call starts, so assigning Url later
			' redirects only the calls made after that.
			Me.Url = p_Url
		End Sub
		
		''' <summary>
		''' Bare style with an empty SOAPAction sends the request object itself as the single body
		''' element GetAllgemeineAuskunft. The reply element has a different name,
		''' GetAllgemeineAuskunftAntwort, and the return attribute maps it onto
		''' GetAllgemeineAuskunftResponse.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
		Public Function GetAllgemeineAuskunft(<System.Xml.Serialization.XmlElementAttribute("GetAllgemeineAuskunft", [Namespace]:="http://service.shk-connect.de")> GetAllgemeineAuskunft1 As GetAllgemeineAuskunft) As <System.Xml.Serialization.XmlElementAttribute("GetAllgemeineAuskunftAntwort", [Namespace]:="http://service.shk-connect.de")> GetAllgemeineAuskunftResponse
			' Invoke looks up this method's SOAP attributes by the name given here, so the string
			' has to stay equal to the method name. The call blocks until the reply arrives and
			' throws on a fault or a transport error.
			Dim results() As Object = Me.Invoke("GetAllgemeineAuskunft", New Object() {GetAllgemeineAuskunft1})
			' The single result slot holds the deserialized reply element.
			Return CType(results(0),GetAllgemeineAuskunftResponse)
		End Function
		
		''' <summary>
		''' Starts the same request without blocking; callback runs when the reply has arrived, and
		''' asyncState comes back through the returned IAsyncResult.
		''' </summary>
		Public Function BeginGetAllgemeineAuskunft(GetAllgemeineAuskunft1 As GetAllgemeineAuskunft, callback As System.AsyncCallback, asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetAllgemeineAuskunft", New Object() {GetAllgemeineAuskunft1}, callback, asyncState)
		End Function
		
		''' <summary>
		''' Takes the IAsyncResult from BeginGetAllgemeineAuskunft, waits if the reply is still
		''' pending, and rethrows any fault the call raised.
		''' </summary>
		Public Function EndGetAllgemeineAuskunft(asyncResult As System.IAsyncResult) As GetAllgemeineAuskunftResponse
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),GetAllgemeineAuskunftResponse)
		End Function
		
	End Class
	
	''' <summary>
	''' Request body. The fields become unqualified child elements in declaration order, and a
	''' string field left Nothing is left out of the XML instead of being sent empty.
	''' </summary>
	<System.SerializableAttribute(),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("SharpDevelop", "4.2.2.8818-3d0b926b"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.shk-connect.de")>  _
	Public Class GetAllgemeineAuskunft
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Schnittstellenversion As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Softwarename As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Softwarepasswort As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Prozess As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Version As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public BrancheID As String
		
		''' <summary>
		''' Nested element; leaving it Nothing drops the whole Umkreis element from the request.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Umkreis As Umkreis
		
	End Class
	
	''' <summary>
	''' Postcode and distance both travel as text, so formatting either value is up to the caller.
	''' </summary>
	<System.SerializableAttribute(),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("SharpDevelop", "4.2.2.8818-3d0b926b"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.shk-connect.de")>  _
	Public Class Umkreis
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Postleitzahl As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Entfernung As String
		
	End Class
	
	''' <summary>
	''' One company entry of the reply, filled by XmlSerializer from each Unternehmen element.
	''' </summary>
	<System.SerializableAttribute(),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("SharpDevelop", "4.2.2.8818-3d0b926b"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.shk-connect.de")>  _
	Public Class Unternehmen
		
		''' <summary>
		''' ID is a value type, so if the element is missing from the reply it stays 0 and does not
		''' become Nothing.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public ID As Integer
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Name As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Strasse As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public PLZ As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Ort As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Land As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Kundennummer_erforderlich As Boolean
		
		''' <summary>
		''' XmlSerializer sets each ...Specified flag when the matching element was present in the
		''' reply, and the flag itself is never written to XML. When the flag is False, the paired
		''' Boolean is only the default False and tells nothing about the server's answer.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Kundennummer_erforderlichSpecified As Boolean
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Benutzername_erforderlich As Boolean
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Benutzername_erforderlichSpecified As Boolean
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Passwort_erforderlich As Boolean
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Passwort_erforderlichSpecified As Boolean
		
	End Class
	
	''' <summary>
	''' Invoke does not look at these values. A service-level error that comes back as a normal
	''' reply and not as a SOAP fault shows up only in Code and Meldung.
	''' </summary>
	<System.SerializableAttribute(),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("SharpDevelop", "4.2.2.8818-3d0b926b"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.shk-connect.de")>  _
	Public Class Status
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Code As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Meldung As String
		
	End Class
	
	<System.SerializableAttribute(),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("SharpDevelop", "4.2.2.8818-3d0b926b"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.shk-connect.de")>  _
	Public Class GetAllgemeineAuskunftResponse
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Schnittstellenversion As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Serverkennung As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Status As Status
		
		''' <summary>
		''' Without an array wrapper, each repeated Unternehmen element directly under the reply
		''' becomes one entry, in document order.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("Unternehmen", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Unternehmen() As Unternehmen
		
	End Class
	
End Namespace
