Imports System.Xml

Namespace GalvoTra.shkgh20AIA
	
	''' <summary>
	''' SOAP client for one service operation. The base class SoapHttpClientProtocol handles the
	''' HTTP transport and the XML serialization, and the binding attribute names the binding and
	''' the namespace the operation belongs to. DebuggerStepThrough makes the debugger step over
	''' these members.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("SharpDevelop", "4.2.2.8818-3d0b926b"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Web.Services.WebServiceBindingAttribute(Name:="AnwenderIndividuelleAuskuenfteBeanBinding", [Namespace]:="http://service.shk-connect.de")>  _
	Public Class anwenderIndividuelleAuskuenfteService
		Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
		
		''' <summary>
		''' Url defaults to the service's fixed endpoint; passing another address sends every call
		''' made through this instance there.
		''' </summary>
		Sub New(Optional p_Url As String="http://shkgh20.shk-connect.de/services/AnwenderIndividuelleAuskuenfte")
			MyBase.New()
			Me.Url = p_Url
		End Sub
		
		''' <summary>
		''' Literal use with Bare parameters makes the request object itself the body element, named
		''' GetIndividuelleAuskunft in the service namespace. The reply element
		''' GetIndividuelleAuskunftAntwort is read back into the response class, with no extra
		''' wrapper element for the method.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
		Public Function GetIndividuelleAuskunft(<System.Xml.Serialization.XmlElementAttribute("GetIndividuelleAuskunft", [Namespace]:="http://service.shk-connect.de")> GetIndividuelleAuskunft1 As GetIndividuelleAuskunft) As <System.Xml.Serialization.XmlElementAttribute("GetIndividuelleAuskunftAntwort", [Namespace]:="http://service.shk-connect.de")> GetIndividuelleAuskunftResponse
			' Invoke serializes the argument, sends it synchronously and blocks until the reply
			' arrives. A SOAP fault from the server surfaces here as an exception.
			Dim results() As Object = Me.Invoke("GetIndividuelleAuskunft", New Object() {GetIndividuelleAuskunft1})
			' The first element of the returned array holds the deserialized return value.
			Return CType(results(0),GetIndividuelleAuskunftResponse)
		End Function
		
		''' <summary>
		''' Asynchronous counterpart that returns at once. The callback runs when the reply arrives,
		''' and the result must be fetched with EndGetIndividuelleAuskunft using the returned
		''' IAsyncResult.
		''' </summary>
		Public Function BeginGetIndividuelleAuskunft(GetIndividuelleAuskunft1 As GetIndividuelleAuskunft, callback As System.AsyncCallback, asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetIndividuelleAuskunft", New Object() {GetIndividuelleAuskunft1}, callback, asyncState)
		End Function
		
		''' <summary>
		''' Waits for the call begun by BeginGetIndividuelleAuskunft if it has not yet finished, and
		''' rethrows any error that call raised.
		''' </summary>
		Public Function EndGetIndividuelleAuskunft(asyncResult As System.IAsyncResult) As GetIndividuelleAuskunftResponse
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),GetIndividuelleAuskunftResponse)
		End Function
		
	End Class
	
	''' <summary>
	''' Request payload in which each public field becomes a child element. Unqualified means the
	''' element names carry no namespace, although the type itself is in the service namespace.
	''' </summary>
	<System.SerializableAttribute(),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("SharpDevelop", "4.2.2.8818-3d0b926b"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.shk-connect.de")>  _
	Public Class GetIndividuelleAuskunft
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Schnittstellenversion As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Softwarename As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Softwarepasswort As String
		
		''' <summary>
		''' Because this is an Integer, the element is always written, as 0 when not set. String
		''' fields left as Nothing are left out of the request.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public UnternehmensID As Integer
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Kundennummer As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Benutzername As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Passwort As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Prozesscode As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Version As String
		
	End Class
	
	''' <summary>
	''' One entry of the process list in the reply.
	''' </summary>
	<System.SerializableAttribute(),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("SharpDevelop", "4.2.2.8818-3d0b926b"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.shk-connect.de")>  _
	Public Class Prozess
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Prozesscode As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Version As String
		
		''' <summary>
		''' Serialized as a Teilprozesse wrapper element that holds one Teilprozess element per
		''' string.
		''' </summary>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
		 System.Xml.Serialization.XmlArrayItemAttribute("Teilprozess", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
		Public Teilprozesse() As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public URL As String
		
		''' <summary>
		''' No wrapper here: each Link is a repeated Link element placed directly inside the process
		''' element.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("Link", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Link() As Link
		
	End Class
	
	''' <summary>
	''' Status of a call as returned by the server, a code string plus a message.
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
	
	''' <summary>
	''' Reply body. Status and Prozessliste stay Nothing when the matching elements are missing from
	''' the reply.
	''' </summary>
	<System.SerializableAttribute(),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("SharpDevelop", "4.2.2.8818-3d0b926b"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.shk-connect.de")>  _
	Public Class GetIndividuelleAuskunftResponse
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Schnittstellenversion As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Serverkennung As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Status As Status
		
		''' <summary>
		''' A Prozessliste wrapper element whose items are named after the item type, so they appear
		''' as Prozess elements.
		''' </summary>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
		 System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
		Public Prozessliste() As Prozess
		
	End Class
	
	''' <summary>
	''' One downloadable resource of a process, with its address, metadata and the authentication it
	''' needs.
	''' </summary>
	<System.SerializableAttribute(),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("SharpDevelop", "4.2.2.8818-3d0b926b"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.shk-connect.de")>  _
	Public Class Link
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public Beschreibung As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
		Public URL As String
		
		''' <summary>
		''' Dates are kept as raw strings and are not parsed.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Datum As String
		
		''' <summary>
		''' IsNullable makes Nothing serialize as an element marked xsi:nil instead of being left
		''' out, and such an element reads back as Nothing.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)> _
		Public Groesse As System.Nullable(Of Long)
		
		''' <summary>
		''' An enum is a value type, so this element is always written. When unset it holds Keine,
		''' the first member, with value 0.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Authentifizierungsmethode As Authentifizierungsmethode
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public DatenDatum As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public AenderungsInfo As String
		
		''' <summary>
		''' Serialized as Cookie items inside a CookieList wrapper element.
		''' </summary>
		<System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
		 System.Xml.Serialization.XmlArrayItemAttribute("Cookie", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> _
		Public CookieList() As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Dateityp As String
		
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
		Public Dateiname_org As String
		
	End Class
	
	''' <summary>
	''' Members are serialized as their names in text form. A reply holding any other name makes
	''' deserialization fail.
	''' </summary>
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.shk-connect.de")>  _
	Public Enum Authentifizierungsmethode
		Keine
		Basic
		Cookie
	End Enum
	
End Namespace
