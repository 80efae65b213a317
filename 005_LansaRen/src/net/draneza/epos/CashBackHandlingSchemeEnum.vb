' Cash-back handling options exchanged through XML serialization under the ws10 namespace.
Imports System.Web.Services.Protocols
Imports System.Web.Services
Imports System.Xml.Serialization
Namespace net.draneza.epos
<System.SerializableAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Enum CashBackHandlingSchemeEnum
   ''' <summary>
   ''' Zero makes cbDefault the value of an unset field.
   ''' </summary>
   cbDefault = 0
   cbNoContraEntriesReturned = 1
End Enum
End Namespace
