' Holds the data classes that XmlSerializer maps to and from the messages of a web service, all in
' one shared XML namespace. Two request classes carry a Token, a Sign and a Long Cuit. Each
' BFEResponse_* wrapper pairs a BFEResultGet payload (one object or an array of rows) with a
' BFEErr block and a BFEEvents block. Every class is a set of private fields behind public
' read/write properties with no validation, so whatever the serializer reads or a caller assigns
' is stored unchanged. An absent element therefore shows up as Nothing for strings, objects and
' arrays, and as 0 for numbers. Option Strict Off lets narrowing assignments such as Integer to
' Short compile, so range errors surface only at run time.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSBFEv1
    
    ''' <summary>
    ''' Credential block sent with requests. XmlSerializer writes the three properties as child
    ''' elements named after the properties, in declaration order and in the namespace given by
    ''' XmlTypeAttribute, because no XmlElement attribute renames them. SerializableAttribute makes
    ''' the private fields what runtime serialization copies, while XmlSerializer goes through the
    ''' public properties. Renaming a field therefore affects only the former, and renaming a
    ''' property changes the XML element name. DebuggerStepThroughAttribute makes the debugger step
    ''' over these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEAuthRequest
        
        ''' <summary>
        ''' Starts as Nothing. A request built without setting Token serializes with the Token
        ''' element left out rather than written empty.
        ''' </summary>
        Private tokenField As String
        
        Private signField As String
        
        ''' <summary>
        ''' A Long, because an 11-digit number exceeds Integer's maximum of 2,147,483,647. As a
        ''' value type it is always written, so a Cuit that was never set is sent as 0 rather than
        ''' omitted.
        ''' </summary>
        Private cuitField As Long
        
        ''' <summary>
        ''' Get returns the field as stored, with no fallback value, so a fresh instance returns
        ''' Nothing until Set runs.
        ''' </summary>
        Public Property Token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Set stores the reference without a copy or check. The caller and this object then share
        ''' one string, which neither can change because .NET strings are immutable.
        ''' </summary>
        Public Property Sign() As String
            Get
                Return Me.signField
            End Get
            Set
                Me.signField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With Option Strict Off, assigning a Double such as 20123456789.6 here compiles and
        ''' rounds to the nearest Long on assignment rather than failing to build.
        ''' </summary>
        Public Property Cuit() As Long
            Get
                Return Me.cuitField
            End Get
            Set
                Me.cuitField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Payload holding a single Long Id. If the Id element is absent on read, the property keeps 0,
    ''' which a caller cannot tell apart from a real 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEResponse_LastID
        
        ''' <summary>
        ''' Defaults to 0 and is always serialized, like every numeric field in these classes.
        ''' </summary>
        Private idField As Long
        
        Public Property Id() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike the other BFEResponse_* wrappers, BFEResultGet here is a single object rather than an
    ''' array. Any of the three members may be Nothing after deserializing when its element is
    ''' absent. Reading BFEResultGet.Id in that case raises NullReferenceException, so BFEErr and
    ''' the payload need a Nothing check first.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class BFEResponse_LastID
        
        ''' <summary>
        ''' Holds a single ClsBFEResponse_LastID, not an array, so the payload XML has one Id child
        ''' directly under BFEResultGet.
        ''' </summary>
        Private bFEResultGetField As ClsBFEResponse_LastID
        
        ''' <summary>
        ''' The same ClsBFEErr type serves as the error block in every response wrapper in this
        ''' namespace, so one error-handling routine can read any of them.
        ''' </summary>
        Private bFEErrField As ClsBFEErr
        
        Private bFEEventsField As ClsBFEEvents
        
        Public Property BFEResultGet() As ClsBFEResponse_LastID
            Get
                Return Me.bFEResultGetField
            End Get
            Set
                Me.bFEResultGetField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing when the response carries no error element. A non-Nothing value only means the
        ''' element arrived, not that its ErrCode is nonzero.
        ''' </summary>
        Public Property BFEErr() As ClsBFEErr
            Get
                Return Me.bFEErrField
            End Get
            Set
                Me.bFEErrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Read independently of BFEErr. A response can carry events, an error, both or neither,
        ''' and nothing here links the two.
        ''' </summary>
        Public Property BFEEvents() As ClsBFEEvents
            Get
                Return Me.bFEEventsField
            End Get
            Set
                Me.bFEEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Error block. ErrCode is an Integer that reads as 0 when its element is missing and ErrMsg
    ''' stays Nothing then, so an empty error element and one with code 0 look the same.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEErr
        
        Private errCodeField As Integer
        
        Private errMsgField As String
        
        ''' <summary>
        ''' Integer range is -2,147,483,648 to 2,147,483,647. A code outside that range in the XML
        ''' makes Deserialize throw InvalidOperationException for the whole message.
        ''' </summary>
        Public Property ErrCode() As Integer
            Get
                Return Me.errCodeField
            End Get
            Set
                Me.errCodeField = value
            End Set
        End Property
        
        Public Property ErrMsg() As String
            Get
                Return Me.errMsgField
            End Get
            Set
                Me.errMsgField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as ClsBFEErr but a distinct type, so the error and event blocks cannot be mixed
    ''' up when both arrive in one response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEEvents
        
        Private eventCodeField As Integer
        
        Private eventMsgField As String
        
        ''' <summary>
        ''' Defaults to 0 when the EventCode element is missing, the same as for ErrCode.
        ''' </summary>
        Public Property EventCode() As Integer
            Get
                Return Me.eventCodeField
            End Get
            Set
                Me.eventCodeField = value
            End Set
        End Property
        
        Public Property EventMsg() As String
            Get
                Return Me.eventMsgField
            End Get
            Set
                Me.eventMsgField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Three independent strings with no BFEErr or BFEEvents member. The only content this type
    ''' conveys is the text of each field, or Nothing when its element is absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class DummyResponse
        
        Private appServerField As String
        
        Private dbServerField As String
        
        Private authServerField As String
        
        ''' <summary>
        ''' Stored as text without parsing. Any status meaning is left to the code that reads it.
        ''' </summary>
        Public Property AppServer() As String
            Get
                Return Me.appServerField
            End Get
            Set
                Me.appServerField = value
            End Set
        End Property
        
        Public Property DbServer() As String
            Get
                Return Me.dbServerField
            End Get
            Set
                Me.dbServerField = value
            End Set
        End Property
        
        Public Property AuthServer() As String
            Get
                Return Me.authServerField
            End Get
            Set
                Me.authServerField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Pairs a Long Cbte_nro with Cbte_fecha kept as a String, so the date text passes through
    ''' unparsed. Code comparing two such values compares characters, not calendar dates.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFE_LastCMP_Response
        
        ''' <summary>
        ''' A Long keeps numbers above 2,147,483,647 without overflow. With Option Strict Off,
        ''' assigning it to an Integer variable compiles, and throws OverflowException at run time
        ''' only for such large values.
        ''' </summary>
        Private cbte_nroField As Long
        
        Private cbte_fechaField As String
        
        Public Property Cbte_nro() As Long
            Get
                Return Me.cbte_nroField
            End Get
            Set
                Me.cbte_nroField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No format is enforced. A missing element leaves Nothing and an empty one leaves an empty
        ''' string, and the two are distinct to callers.
        ''' </summary>
        Public Property Cbte_fecha() As String
            Get
                Return Me.cbte_fechaField
            End Get
            Set
                Me.cbte_fechaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request that repeats the three credential fields of ClsBFEAuthRequest inline instead of
    ''' nesting that class, then adds Pto_venta and Tipo_cbte. Its XML therefore has Token, Sign and
    ''' Cuit as direct children next to the two selectors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFE_LastCMP
        
        Private tokenField As String
        
        Private signField As String
        
        Private cuitField As Long
        
        ''' <summary>
        ''' Integer here, while Tipo_cbte below is Short. Both default to 0 and are always written,
        ''' so an unset selector goes out as 0.
        ''' </summary>
        Private pto_ventaField As Integer
        
        ''' <summary>
        ''' Short holds -32,768 to 32,767. Under Option Strict Off, assigning an Integer 40000 to
        ''' Tipo_cbte compiles but throws OverflowException when the assignment runs.
        ''' </summary>
        Private tipo_cbteField As Short
        
        ''' <summary>
        ''' Set independently of ClsBFEAuthRequest.Token. The two classes share no base type, so
        ''' copying credentials between them takes three separate assignments.
        ''' </summary>
        Public Property Token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
        
        Public Property Sign() As String
            Get
                Return Me.signField
            End Get
            Set
                Me.signField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same Long range as ClsBFEAuthRequest.Cuit, so a value moves between the two without
        ''' conversion.
        ''' </summary>
        Public Property Cuit() As Long
            Get
                Return Me.cuitField
            End Get
            Set
                Me.cuitField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The name differs from Punto_vta in ClsBFEGetCMPR. Both are Integer, so values move
        ''' between them directly, but the XML element names differ.
        ''' </summary>
        Public Property Pto_venta() As Integer
            Get
                Return Me.pto_ventaField
            End Get
            Set
                Me.pto_ventaField = value
            End Set
        End Property
        
        Public Property Tipo_cbte() As Short
            Get
                Return Me.tipo_cbteField
            End Get
            Set
                Me.tipo_cbteField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' First of the list wrappers, where BFEResultGet is an array. XmlSerializer writes an array
    ''' property as one BFEResultGet element with one child element per entry. BFEErr and BFEEvents
    ''' follow the same rules as in BFEResponse_LastID.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class BFEResponse_Mon
        
        ''' <summary>
        ''' Nothing when the element is absent. An empty BFEResultGet element yields a zero-length
        ''' array instead. For Each over Nothing throws NullReferenceException, while a zero-length
        ''' array just runs no iterations.
        ''' </summary>
        Private bFEResultGetField() As ClsBFEResponse_Mon
        
        Private bFEErrField As ClsBFEErr
        
        Private bFEEventsField As ClsBFEEvents
        
        ''' <summary>
        ''' Get returns the stored array itself, not a copy, so changing an entry through the
        ''' returned array changes this object's data as well.
        ''' </summary>
        Public Property BFEResultGet() As ClsBFEResponse_Mon()
            Get
                Return Me.bFEResultGetField
            End Get
            Set
                Me.bFEResultGetField = value
            End Set
        End Property
        
        Public Property BFEErr() As ClsBFEErr
            Get
                Return Me.bFEErrField
            End Get
            Set
                Me.bFEErrField = value
            End Set
        End Property
        
        Public Property BFEEvents() As ClsBFEEvents
            Get
                Return Me.bFEEventsField
            End Get
            Set
                Me.bFEEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Lookup row whose code NCM_Codigo is a String, unlike the Short ids of the other row types. A
    ''' code such as "0101" stays "0101" here, whereas a Short would read it as 101.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEResponse_NCM
        
        ''' <summary>
        ''' Because it is text, no numeric range applies. Anything the XML holds, including an empty
        ''' string, is kept.
        ''' </summary>
        Private nCM_CodigoField As String
        
        Private nCM_DsField As String
        
        Private nCM_NotaField As String
        
        ''' <summary>
        ''' Validity bounds are plain strings with no parsing. A missing or empty NCM_vig_hasta is
        ''' stored as Nothing or empty, not as a date.
        ''' </summary>
        Private nCM_vig_desdeField As String
        
        Private nCM_vig_hastaField As String
        
        ''' <summary>
        ''' Compared as text by any caller, so "0101" and "101" are different codes here.
        ''' </summary>
        Public Property NCM_Codigo() As String
            Get
                Return Me.nCM_CodigoField
            End Get
            Set
                Me.nCM_CodigoField = value
            End Set
        End Property
        
        Public Property NCM_Ds() As String
            Get
                Return Me.nCM_DsField
            End Get
            Set
                Me.nCM_DsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Free text. It may be Nothing when the element is absent, so string methods on it need a
        ''' Nothing check.
        ''' </summary>
        Public Property NCM_Nota() As String
            Get
                Return Me.nCM_NotaField
            End Get
            Set
                Me.nCM_NotaField = value
            End Set
        End Property
        
        Public Property NCM_vig_desde() As String
            Get
                Return Me.nCM_vig_desdeField
            End Get
            Set
                Me.nCM_vig_desdeField = value
            End Set
        End Property
        
        Public Property NCM_vig_hasta() As String
            Get
                Return Me.nCM_vig_hastaField
            End Get
            Set
                Me.nCM_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same three-member layout as BFEResponse_Mon, differing only in row type. The wrappers share
    ''' no base class or interface, so code handling their errors and events must be written per
    ''' type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class BFEResponse_NCM
        
        Private bFEResultGetField() As ClsBFEResponse_NCM
        
        Private bFEErrField As ClsBFEErr
        
        Private bFEEventsField As ClsBFEEvents
        
        ''' <summary>
        ''' Returns the live array, as in the other list wrappers. Replacing it with Set swaps the
        ''' whole list, and Nothing is accepted.
        ''' </summary>
        Public Property BFEResultGet() As ClsBFEResponse_NCM()
            Get
                Return Me.bFEResultGetField
            End Get
            Set
                Me.bFEResultGetField = value
            End Set
        End Property
        
        Public Property BFEErr() As ClsBFEErr
            Get
                Return Me.bFEErrField
            End Get
            Set
                Me.bFEErrField = value
            End Set
        End Property
        
        Public Property BFEEvents() As ClsBFEEvents
            Get
                Return Me.bFEEventsField
            End Get
            Set
                Me.bFEEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Row with a Short Umed_Id and string description and validity bounds. The class is spelled
    ''' UMed while its wrapper is spelled Umed, and since XML type names come from the class names
    ''' and are case-sensitive, the two spellings stay distinct.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEResponse_UMed
        
        ''' <summary>
        ''' A Short. An id that does not parse as Short, such as 40000 or non-numeric text, makes
        ''' XmlSerializer throw InvalidOperationException for the whole message, not just this row.
        ''' </summary>
        Private umed_IdField As Short
        
        Private umed_DsField As String
        
        Private umed_vig_desdeField As String
        
        Private umed_vig_hastaField As String
        
        ''' <summary>
        ''' Defaults to 0 when absent, so a row without an id reads the same as a row with id 0.
        ''' </summary>
        Public Property Umed_Id() As Short
            Get
                Return Me.umed_IdField
            End Get
            Set
                Me.umed_IdField = value
            End Set
        End Property
        
        Public Property Umed_Ds() As String
            Get
                Return Me.umed_DsField
            End Get
            Set
                Me.umed_DsField = value
            End Set
        End Property
        
        Public Property Umed_vig_desde() As String
            Get
                Return Me.umed_vig_desdeField
            End Get
            Set
                Me.umed_vig_desdeField = value
            End Set
        End Property
        
        Public Property Umed_vig_hasta() As String
            Get
                Return Me.umed_vig_hastaField
            End Get
            Set
                Me.umed_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' List wrapper for ClsBFEResponse_UMed rows, with the same Nothing-versus-empty behaviour for
    ''' BFEResultGet as the other wrappers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class BFEResponse_Umed
        
        Private bFEResultGetField() As ClsBFEResponse_UMed
        
        Private bFEErrField As ClsBFEErr
        
        Private bFEEventsField As ClsBFEEvents
        
        ''' <summary>
        ''' Array element type is ClsBFEResponse_UMed, so each entry exposes Umed_Id, Umed_Ds and
        ''' the two validity strings.
        ''' </summary>
        Public Property BFEResultGet() As ClsBFEResponse_UMed()
            Get
                Return Me.bFEResultGetField
            End Get
            Set
                Me.bFEResultGetField = value
            End Set
        End Property
        
        Public Property BFEErr() As ClsBFEErr
            Get
                Return Me.bFEErrField
            End Get
            Set
                Me.bFEErrField = value
            End Set
        End Property
        
        Public Property BFEEvents() As ClsBFEEvents
            Get
                Return Me.bFEEventsField
            End Get
            Set
                Me.bFEEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Row type whose Cbte_Id is a Short, the same type as Tipo_cbte in ClsBFE_LastCMP and
    ''' ClsBFEGetCMPR. An id from this list can be assigned to those fields without conversion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEResponse_Tipo_Cbte
        
        ''' <summary>
        ''' Subject to the same Short range as Tipo_cbte: -32,768 to 32,767.
        ''' </summary>
        Private cbte_IdField As Short
        
        Private cbte_DsField As String
        
        Private cbte_vig_desdeField As String
        
        Private cbte_vig_hastaField As String
        
        Public Property Cbte_Id() As Short
            Get
                Return Me.cbte_IdField
            End Get
            Set
                Me.cbte_IdField = value
            End Set
        End Property
        
        Public Property Cbte_Ds() As String
            Get
                Return Me.cbte_DsField
            End Get
            Set
                Me.cbte_DsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Validity text is stored as received. Nothing here filters out rows whose bounds are
        ''' already past.
        ''' </summary>
        Public Property Cbte_vig_desde() As String
            Get
                Return Me.cbte_vig_desdeField
            End Get
            Set
                Me.cbte_vig_desdeField = value
            End Set
        End Property
        
        Public Property Cbte_vig_hasta() As String
            Get
                Return Me.cbte_vig_hastaField
            End Get
            Set
                Me.cbte_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' List wrapper for ClsBFEResponse_Tipo_Cbte rows. BFEResultGet is Nothing when its element is
    ''' absent and a zero-length array when it is present but empty.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class BFEResponse_Tipo_Cbte
        
        ''' <summary>
        ''' Row order is the order of the child elements in the XML, since XmlSerializer fills the
        ''' array in document order and nothing here sorts it.
        ''' </summary>
        Private bFEResultGetField() As ClsBFEResponse_Tipo_Cbte
        
        Private bFEErrField As ClsBFEErr
        
        Private bFEEventsField As ClsBFEEvents
        
        Public Property BFEResultGet() As ClsBFEResponse_Tipo_Cbte()
            Get
                Return Me.bFEResultGetField
            End Get
            Set
                Me.bFEResultGetField = value
            End Set
        End Property
        
        Public Property BFEErr() As ClsBFEErr
            Get
                Return Me.bFEErrField
            End Get
            Set
                Me.bFEErrField = value
            End Set
        End Property
        
        Public Property BFEEvents() As ClsBFEEvents
            Get
                Return Me.bFEEventsField
            End Get
            Set
                Me.bFEEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Row with a Short Zon_Id plus description and validity strings, in the same layout as the
    ''' other Short-keyed rows.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEResponse_Zon
        
        Private zon_IdField As Short
        
        Private zon_DsField As String
        
        Private zon_vig_desdeField As String
        
        Private zon_vig_hastaField As String
        
        ''' <summary>
        ''' Reads 0 when the element is absent, like every numeric property in this namespace.
        ''' </summary>
        Public Property Zon_Id() As Short
            Get
                Return Me.zon_IdField
            End Get
            Set
                Me.zon_IdField = value
            End Set
        End Property
        
        Public Property Zon_Ds() As String
            Get
                Return Me.zon_DsField
            End Get
            Set
                Me.zon_DsField = value
            End Set
        End Property
        
        Public Property Zon_vig_desde() As String
            Get
                Return Me.zon_vig_desdeField
            End Get
            Set
                Me.zon_vig_desdeField = value
            End Set
        End Property
        
        Public Property Zon_vig_hasta() As String
            Get
                Return Me.zon_vig_hastaField
            End Get
            Set
                Me.zon_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' List wrapper for ClsBFEResponse_Zon rows, with the usual BFEErr and BFEEvents blocks.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class BFEResponse_Zon
        
        ''' <summary>
        ''' Nothing or zero-length under the same rules as the other BFEResultGet arrays.
        ''' </summary>
        Private bFEResultGetField() As ClsBFEResponse_Zon
        
        Private bFEErrField As ClsBFEErr
        
        Private bFEEventsField As ClsBFEEvents
        
        Public Property BFEResultGet() As ClsBFEResponse_Zon()
            Get
                Return Me.bFEResultGetField
            End Get
            Set
                Me.bFEResultGetField = value
            End Set
        End Property
        
        Public Property BFEErr() As ClsBFEErr
            Get
                Return Me.bFEErrField
            End Get
            Set
                Me.bFEErrField = value
            End Set
        End Property
        
        Public Property BFEEvents() As ClsBFEEvents
            Get
                Return Me.bFEEventsField
            End Get
            Set
                Me.bFEEventsField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEResponse_Opc
        
        ''' <summary>
        ''' Unlike most lookup ids, which are Short, Opc_Id is a String, the same type as
        ''' Opcional.Id, so the two compare without conversion.
        ''' </summary>
        Private opc_IdField As String
        
        ''' <summary>
        ''' Description text, Nothing when its element is absent.
        ''' </summary>
        Private opc_DsField As String
        
        Private opc_vig_desdeField As String
        
        Private opc_vig_hastaField As String
        
        ''' <summary>
        ''' A String, so ids keep any leading zeros or letters exactly as received.
        ''' </summary>
        Public Property Opc_Id() As String
            Get
                Return Me.opc_IdField
            End Get
            Set
                Me.opc_IdField = value
            End Set
        End Property
        
        Public Property Opc_Ds() As String
            Get
                Return Me.opc_DsField
            End Get
            Set
                Me.opc_DsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Both validity bounds are strings, so checking a row's range means parsing them first.
        ''' </summary>
        Public Property Opc_vig_desde() As String
            Get
                Return Me.opc_vig_desdeField
            End Get
            Set
                Me.opc_vig_desdeField = value
            End Set
        End Property
        
        Public Property Opc_vig_hasta() As String
            Get
                Return Me.opc_vig_hastaField
            End Get
            Set
                Me.opc_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' List wrapper for ClsBFEResponse_Opc rows.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class BFEResponse_Opc
        
        ''' <summary>
        ''' Holds the rows whose Opc_Id values can be matched against Opcional.Id entries in
        ''' ClsBFEGetCMPR.Opcionales.
        ''' </summary>
        Private bFEResultGetField() As ClsBFEResponse_Opc
        
        Private bFEErrField As ClsBFEErr
        
        Private bFEEventsField As ClsBFEEvents
        
        Public Property BFEResultGet() As ClsBFEResponse_Opc()
            Get
                Return Me.bFEResultGetField
            End Get
            Set
                Me.bFEResultGetField = value
            End Set
        End Property
        
        Public Property BFEErr() As ClsBFEErr
            Get
                Return Me.bFEErrField
            End Get
            Set
                Me.bFEErrField = value
            End Set
        End Property
        
        Public Property BFEEvents() As ClsBFEEvents
            Get
                Return Me.bFEEventsField
            End Get
            Set
                Me.bFEEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Row with a Short IVA_Id and string description and validity bounds.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEResponse_Tipo_IVA
        
        Private iVA_IdField As Short
        
        Private iVA_DsField As String
        
        Private iVA_vig_desdeField As String
        
        Private iVA_vig_hastaField As String
        
        ''' <summary>
        ''' Short range applies. The value reads 0 when the element is absent.
        ''' </summary>
        Public Property IVA_Id() As Short
            Get
                Return Me.iVA_IdField
            End Get
            Set
                Me.iVA_IdField = value
            End Set
        End Property
        
        Public Property IVA_Ds() As String
            Get
                Return Me.iVA_DsField
            End Get
            Set
                Me.iVA_DsField = value
            End Set
        End Property
        
        Public Property IVA_vig_desde() As String
            Get
                Return Me.iVA_vig_desdeField
            End Get
            Set
                Me.iVA_vig_desdeField = value
            End Set
        End Property
        
        Public Property IVA_vig_hasta() As String
            Get
                Return Me.iVA_vig_hastaField
            End Get
            Set
                Me.iVA_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' List wrapper for ClsBFEResponse_Tipo_IVA rows. Its error and event blocks have the same
    ''' types as every other wrapper.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class BFEResponse_Tipo_IVA
        
        ''' <summary>
        ''' Nothing when absent and zero-length when empty, as for every list wrapper.
        ''' </summary>
        Private bFEResultGetField() As ClsBFEResponse_Tipo_IVA
        
        Private bFEErrField As ClsBFEErr
        
        Private bFEEventsField As ClsBFEEvents
        
        Public Property BFEResultGet() As ClsBFEResponse_Tipo_IVA()
            Get
                Return Me.bFEResultGetField
            End Get
            Set
                Me.bFEResultGetField = value
            End Set
        End Property
        
        Public Property BFEErr() As ClsBFEErr
            Get
                Return Me.bFEErrField
            End Get
            Set
                Me.bFEErrField = value
            End Set
        End Property
        
        Public Property BFEEvents() As ClsBFEEvents
            Get
                Return Me.bFEEventsField
            End Get
            Set
                Me.bFEEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Row whose Doc_Id is a Short, the same type as Tipo_doc in ClsBFEGetCMPR, so a row's id can
    ''' be assigned there directly.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEResponse_Tipo_doc
        
        Private doc_IdField As Short
        
        Private doc_DsField As String
        
        Private doc_vig_desdeField As String
        
        Private doc_vig_hastaField As String
        
        ''' <summary>
        ''' Reads 0 when the element is absent, so a row without an id looks like id 0.
        ''' </summary>
        Public Property Doc_Id() As Short
            Get
                Return Me.doc_IdField
            End Get
            Set
                Me.doc_IdField = value
            End Set
        End Property
        
        Public Property Doc_Ds() As String
            Get
                Return Me.doc_DsField
            End Get
            Set
                Me.doc_DsField = value
            End Set
        End Property
        
        Public Property Doc_vig_desde() As String
            Get
                Return Me.doc_vig_desdeField
            End Get
            Set
                Me.doc_vig_desdeField = value
            End Set
        End Property
        
        Public Property Doc_vig_hasta() As String
            Get
                Return Me.doc_vig_hastaField
            End Get
            Set
                Me.doc_vig_hastaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' List wrapper for ClsBFEResponse_Tipo_doc rows.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class BFEResponse_Tipo_doc
        
        ''' <summary>
        ''' Entries come back in document order. A lookup by Doc_Id means scanning the array, since
        ''' nothing here indexes it.
        ''' </summary>
        Private bFEResultGetField() As ClsBFEResponse_Tipo_doc
        
        Private bFEErrField As ClsBFEErr
        
        Private bFEEventsField As ClsBFEEvents
        
        Public Property BFEResultGet() As ClsBFEResponse_Tipo_doc()
            Get
                Return Me.bFEResultGetField
            End Get
            Set
                Me.bFEResultGetField = value
            End Set
        End Property
        
        Public Property BFEErr() As ClsBFEErr
            Get
                Return Me.bFEErrField
            End Get
            Set
                Me.bFEErrField = value
            End Set
        End Property
        
        Public Property BFEEvents() As ClsBFEEvents
            Get
                Return Me.bFEEventsField
            End Get
            Set
                Me.bFEEventsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Flat record combining identifiers, a block of Double amounts, a currency id and rate, dates
    ''' kept as strings, result text and three arrays. Every value is stored as assigned or
    ''' deserialized. Nothing checks that Imp_total matches the other amounts or that the dates are
    ''' consistent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class ClsBFEGetCMPR
        
        ''' <summary>
        ''' A Long that defaults to 0 when absent, like Cuit, Nro_doc and Cbte_nro below.
        ''' </summary>
        Private idField As Long
        
        Private cuitField As Long
        
        ''' <summary>
        ''' A Short, so it takes a Doc_Id from ClsBFEResponse_Tipo_doc without conversion.
        ''' </summary>
        Private tipo_docField As Short
        
        ''' <summary>
        ''' A Long for the same reason as Cuit: 11-digit numbers exceed Integer's maximum.
        ''' </summary>
        Private nro_docField As Long
        
        Private tipo_cbteField As Short
        
        ''' <summary>
        ''' An Integer named Punto_vta here but Pto_venta in ClsBFE_LastCMP. The types match while
        ''' the XML element names differ.
        ''' </summary>
        Private punto_vtaField As Integer
        
        Private cbte_nroField As Long
        
        ''' <summary>
        ''' Amounts are Double, a binary floating-point type. Adding 0.1 and 0.2 gives
        ''' 0.30000000000000004, not 0.3, so totals built from these fields can differ from decimal
        ''' arithmetic in the last digits.
        ''' </summary>
        Private imp_totalField As Double
        
        Private imp_tot_concField As Double
        
        Private imp_netoField As Double
        
        ''' <summary>
        ''' Defaults to 0 when absent, like every amount field here. A missing amount and a true
        ''' zero are indistinguishable.
        ''' </summary>
        Private impto_liqField As Double
        
        Private impto_liq_rniField As Double
        
        Private imp_op_exField As Double
        
        Private imp_percField As Double
        
        Private imp_iibbField As Double
        
        Private imp_perc_munField As Double
        
        Private imp_internosField As Double
        
        ''' <summary>
        ''' Currency id kept as text, with no check against any list.
        ''' </summary>
        Private imp_moneda_IdField As String
        
        ''' <summary>
        ''' A Double that is 0 when absent. Multiplying an amount by it then gives 0, for example
        ''' 150.5 * 0 = 0.
        ''' </summary>
        Private imp_moneda_ctzField As Double
        
        Private fecha_cbte_origField As String
        
        ''' <summary>
        ''' Dates in this class are strings passed through unparsed. Their format is whatever the
        ''' XML or the caller supplied.
        ''' </summary>
        Private fecha_cbte_caeField As String
        
        Private fecha_vto_pagoField As String
        
        ''' <summary>
        ''' Named with Fch while the other dates use Fecha. XmlSerializer matches on the property
        ''' name, so renaming it for consistency changes the element name.
        ''' </summary>
        Private fch_venc_CaeField As String
        
        ''' <summary>
        ''' Nothing until set or read from XML. An empty element gives an empty string instead.
        ''' </summary>
        Private caeField As String
        
        ''' <summary>
        ''' Result text stored as received. Nothing here restricts it to a fixed set of values.
        ''' </summary>
        Private resultadoField As String
        
        Private obsField As String
        
        ''' <summary>
        ''' Nothing when absent and zero-length when present but empty. Each entry is an Opcional
        ''' Id/Valor pair.
        ''' </summary>
        Private opcionalesField() As Opcional
        
        ''' <summary>
        ''' Array property with the same Nothing-versus-empty behaviour as Opcionales.
        ''' </summary>
        Private itemsField() As Item
        
        Private cbtesAsocField() As CbteAsoc
        
        ''' <summary>
        ''' Stored as given. A value of 0 may mean either not set or not present in the XML.
        ''' </summary>
        Public Property Id() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property Cuit() As Long
            Get
                Return Me.cuitField
            End Get
            Set
                Me.cuitField = value
            End Set
        End Property
        
        Public Property Tipo_doc() As Short
            Get
                Return Me.tipo_docField
            End Get
            Set
                Me.tipo_docField = value
            End Set
        End Property
        
        Public Property Nro_doc() As Long
            Get
                Return Me.nro_docField
            End Get
            Set
                Me.nro_docField = value
            End Set
        End Property
        
        Public Property Tipo_cbte() As Short
            Get
                Return Me.tipo_cbteField
            End Get
            Set
                Me.tipo_cbteField = value
            End Set
        End Property
        
        Public Property Punto_vta() As Integer
            Get
                Return Me.punto_vtaField
            End Get
            Set
                Me.punto_vtaField = value
            End Set
        End Property
        
        Public Property Cbte_nro() As Long
            Get
                Return Me.cbte_nroField
            End Get
            Set
                Me.cbte_nroField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Returns the stored Double as is, with no rounding to a fixed number of decimals.
        ''' </summary>
        Public Property Imp_total() As Double
            Get
                Return Me.imp_totalField
            End Get
            Set
                Me.imp_totalField = value
            End Set
        End Property
        
        Public Property Imp_tot_conc() As Double
            Get
                Return Me.imp_tot_concField
            End Get
            Set
                Me.imp_tot_concField = value
            End Set
        End Property
        
        Public Property Imp_neto() As Double
            Get
                Return Me.imp_netoField
            End Get
            Set
                Me.imp_netoField = value
            End Set
        End Property
        
        Public Property Impto_liq() As Double
            Get
                Return Me.impto_liqField
            End Get
            Set
                Me.impto_liqField = value
            End Set
        End Property
        
        Public Property Impto_liq_rni() As Double
            Get
                Return Me.impto_liq_rniField
            End Get
            Set
                Me.impto_liq_rniField = value
            End Set
        End Property
        
        Public Property Imp_op_ex() As Double
            Get
                Return Me.imp_op_exField
            End Get
            Set
                Me.imp_op_exField = value
            End Set
        End Property
        
        Public Property Imp_perc() As Double
            Get
                Return Me.imp_percField
            End Get
            Set
                Me.imp_percField = value
            End Set
        End Property
        
        Public Property Imp_iibb() As Double
            Get
                Return Me.imp_iibbField
            End Get
            Set
                Me.imp_iibbField = value
            End Set
        End Property
        
        Public Property Imp_perc_mun() As Double
            Get
                Return Me.imp_perc_munField
            End Get
            Set
                Me.imp_perc_munField = value
            End Set
        End Property
        
        Public Property Imp_internos() As Double
            Get
                Return Me.imp_internosField
            End Get
            Set
                Me.imp_internosField = value
            End Set
        End Property
        
        Public Property Imp_moneda_Id() As String
            Get
                Return Me.imp_moneda_IdField
            End Get
            Set
                Me.imp_moneda_IdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Exact comparisons with = on this Double can fail after arithmetic because of binary
        ''' rounding.
        ''' </summary>
        Public Property Imp_moneda_ctz() As Double
            Get
                Return Me.imp_moneda_ctzField
            End Get
            Set
                Me.imp_moneda_ctzField = value
            End Set
        End Property
        
        Public Property Fecha_cbte_orig() As String
            Get
                Return Me.fecha_cbte_origField
            End Get
            Set
                Me.fecha_cbte_origField = value
            End Set
        End Property
        
        Public Property Fecha_cbte_cae() As String
            Get
                Return Me.fecha_cbte_caeField
            End Get
            Set
                Me.fecha_cbte_caeField = value
            End Set
        End Property
        
        Public Property Fecha_vto_pago() As String
            Get
                Return Me.fecha_vto_pagoField
            End Get
            Set
                Me.fecha_vto_pagoField = value
            End Set
        End Property
        
        Public Property Fch_venc_Cae() As String
            Get
                Return Me.fch_venc_CaeField
            End Get
            Set
                Me.fch_venc_CaeField = value
            End Set
        End Property
        
        Public Property Cae() As String
            Get
                Return Me.caeField
            End Get
            Set
                Me.caeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A plain string property. It may be Nothing, so string methods on it need a Nothing
        ''' check.
        ''' </summary>
        Public Property Resultado() As String
            Get
                Return Me.resultadoField
            End Get
            Set
                Me.resultadoField = value
            End Set
        End Property
        
        Public Property Obs() As String
            Get
                Return Me.obsField
            End Get
            Set
                Me.obsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Get returns the stored array reference, so edits to its entries change this record.
        ''' </summary>
        Public Property Opcionales() As Opcional()
            Get
                Return Me.opcionalesField
            End Get
            Set
                Me.opcionalesField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Returns the live array, not a copy, as with Opcionales.
        ''' </summary>
        Public Property Items() As Item()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same reference semantics: replacing entries in the returned array changes this record's
        ''' data.
        ''' </summary>
        Public Property CbtesAsoc() As CbteAsoc()
            Get
                Return Me.cbtesAsocField
            End Get
            Set
                Me.cbtesAsocField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Id/Valor pair, both strings, so every value travels as text. With Option Strict Off,
    ''' implicitly converting a Valor such as "abc" to Integer compiles but throws
    ''' InvalidCastException at run time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class Opcional
        
        ''' <summary>
        ''' Compared with ClsBFEResponse_Opc.Opc_Id as text, so "01" and "1" do not match.
        ''' </summary>
        Private idField As String
        
        Private valorField As String
        
        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No length or format rule is applied. An empty element gives an empty string, a missing
        ''' one gives Nothing.
        ''' </summary>
        Public Property Valor() As String
            Get
                Return Me.valorField
            End Get
            Set
                Me.valorField = value
            End Set
        End Property
    End Class
    
End Namespace
