Option Strict On
Option Explicit On

Namespace WSFEXv1

    ''' <summary>
    ''' Data types of the export invoice service WSFEXv1 (document/literal). XmlSerializer writes each
    ''' property as an element named after it, in the namespace below.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXAuthRequest
        ''' <summary>
        ''' Token and Sign are sent exactly as assigned. XmlSerializer leaves a Nothing string out
        ''' of the request entirely, so an unset credential yields a missing element rather than an
        ''' empty one.
        ''' </summary>
        Public Property Token As String
        Public Property Sign As String
        ''' <summary>
        ''' Long is needed because an eleven-digit number exceeds Integer.MaxValue (2,147,483,647).
        ''' This is a value type with no companion Specified flag, so it is always serialized, and
        ''' an unset Cuit goes out as &lt;Cuit&gt;0&lt;/Cuit&gt;.
        ''' </summary>
        Public Property Cuit As Long
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEX_LastCMP
        ''' <summary>
        ''' These are the same three credential fields as ClsFEXAuthRequest, but on a separate type.
        ''' The two objects must be filled independently, because nothing in these classes copies
        ''' values from one to the other.
        ''' </summary>
        Public Property Token As String
        Public Property Sign As String
        Public Property Cuit As Long
        ''' <summary>
        ''' Pto_venta and Cbte_Tipo are always written, even at their default of 0, since neither
        ''' has a Specified flag that could suppress it.
        ''' </summary>
        Public Property Pto_venta As Integer
        ''' <summary>
        ''' Short limits the range to -32768..32767. VB's checked conversions throw
        ''' OverflowException on a larger value, for example CShort(40000), before it can be
        ''' assigned here.
        ''' </summary>
        Public Property Cbte_Tipo As Short
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXRequest
        ''' <summary>
        ''' Every value-type member of this request is serialized unconditionally, so leaving one
        ''' unset sends 0 rather than omitting the element. For example, Cuit_pais_cliente left at
        ''' its default becomes &lt;Cuit_pais_cliente&gt;0&lt;/Cuit_pais_cliente&gt;, while a
        ''' Nothing string such as Obs is dropped from the XML.
        ''' </summary>
        Public Property Id As Long
        ''' <summary>
        ''' Dates are plain strings. XmlSerializer copies them verbatim, so the caller alone
        ''' controls their format and nothing here validates it.
        ''' </summary>
        Public Property Fecha_cbte As String
        Public Property Cbte_Tipo As Short
        Public Property Punto_vta As Integer
        Public Property Cbte_nro As Long
        Public Property Tipo_expo As Short
        Public Property Permiso_existente As String
        ''' <summary>
        ''' With no array attributes, XmlSerializer wraps the array in a Permisos element and names
        ''' each entry after its class, giving
        ''' &lt;Permisos&gt;&lt;Permiso&gt;…&lt;/Permiso&gt;&lt;/Permisos&gt;. Nothing omits the
        ''' wrapper completely, while an empty array writes an empty &lt;Permisos/&gt;.
        ''' </summary>
        Public Property Permisos As Permiso()
        Public Property Dst_cmp As Short
        Public Property Cliente As String
        Public Property Cuit_pais_cliente As Long
        Public Property Domicilio_cliente As String
        Public Property Id_impositivo As String
        Public Property Moneda_Id As String
        ''' <summary>
        ''' Decimal values go through XmlConvert with the invariant culture, so 1234.5 is written as
        ''' 1234.5 whatever the thread's regional settings are. The same holds for every Decimal in
        ''' this file, in both requests and responses.
        ''' </summary>
        Public Property Moneda_ctz As Decimal
        Public Property Obs_comerciales As String
        Public Property Imp_total As Decimal
        Public Property Obs As String
        ''' <summary>
        ''' This serializes as
        ''' &lt;Cmps_asoc&gt;&lt;Cmp_asoc&gt;…&lt;/Cmp_asoc&gt;&lt;/Cmps_asoc&gt;. Renaming the
        ''' Cmp_asoc class would therefore change the element name inside the wrapper as well.
        ''' </summary>
        Public Property Cmps_asoc As Cmp_asoc()
        Public Property Forma_pago As String
        Public Property Incoterms As String
        Public Property Incoterms_Ds As String
        Public Property Idioma_cbte As Short
        ''' <summary>
        ''' This follows the same wrapping as Permisos: each entry becomes an &lt;Item&gt; element
        ''' inside &lt;Items&gt;, with the element name taken from the Item class.
        ''' </summary>
        Public Property Items As Item()
        Public Property Fecha_pago As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class Permiso
        ''' <summary>
        ''' Each Permiso is written as its own element inside the Permisos wrapper of ClsFEXRequest.
        ''' Dst_merc is always present because it is a value type.
        ''' </summary>
        Public Property Id_permiso As String
        Public Property Dst_merc As Integer
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class Cmp_asoc
        Public Property Cbte_tipo As Short
        Public Property Cbte_punto_vta As Integer
        Public Property Cbte_nro As Long
        ''' <summary>
        ''' Cbte_cuit is Long for the same eleven-digit range reason as Cuit in ClsFEXAuthRequest.
        ''' </summary>
        Public Property Cbte_cuit As Long
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class Item
        Public Property Pro_codigo As String
        Public Property Pro_ds As String
        ''' <summary>
        ''' Quantity, unit price, discount and line total are independent auto-properties. Nothing
        ''' here derives Pro_total_item from the others, so the caller must keep them consistent
        ''' before sending.
        ''' </summary>
        Public Property Pro_qty As Decimal
        Public Property Pro_umed As Integer
        Public Property Pro_precio_uni As Decimal
        Public Property Pro_bonificacion As Decimal
        Public Property Pro_total_item As Decimal
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXGetCMP
        ''' <summary>
        ''' These three fields identify one voucher. Unlike ClsFEX_LastCMP, this type carries no
        ''' Token, Sign or Cuit.
        ''' </summary>
        Public Property Cbte_tipo As Short
        Public Property Punto_vta As Integer
        Public Property Cbte_nro As Long
    End Class

    ''' <summary>
    ''' An error of the service: ErrCode 0 means none.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXErr
        ''' <summary>
        ''' During deserialization, an absent ErrCode element leaves the property at 0, which cannot
        ''' be told apart from an explicit 0 sent by the service.
        ''' </summary>
        Public Property ErrCode As Integer
        Public Property ErrMsg As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXEvents
        ''' <summary>
        ''' EventCode likewise stays 0 when its element is missing from the response.
        ''' </summary>
        Public Property EventCode As Integer
        Public Property EventMsg As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponseAuthorize
        ''' <summary>
        ''' Each FEX response wrapper pairs one result member with FEXErr and FEXEvents. Any of the
        ''' three is left Nothing when its element is absent, so check it before dereferencing.
        ''' </summary>
        Public Property FEXResultAuth As ClsFEXOutAuthorize
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXOutAuthorize
        Public Property Id As Long
        Public Property Cuit As Long
        Public Property Cbte_tipo As Short
        Public Property Punto_vta As Integer
        Public Property Cbte_nro As Long
        ''' <summary>
        ''' The CAE and its dates are kept as text exactly as received. No parsing happens during
        ''' deserialization, so an unexpected format only shows up where the caller converts the
        ''' value.
        ''' </summary>
        Public Property Cae As String
        Public Property Fch_venc_Cae As String
        Public Property Fch_cbte As String
        Public Property Resultado As String
        Public Property Reproceso As String
        Public Property Motivos_Obs As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponseLast_CMP
        ''' <summary>
        ''' This holds a single result object rather than an array, in contrast to the list-type
        ''' wrappers further down such as FEXResponse_Cbte_Tipo.
        ''' </summary>
        Public Property FEXResult_LastCMP As ClsFEXResponse_LastCMP
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_LastCMP
        Public Property Cbte_nro As Long
        Public Property Cbte_fecha As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXGetCMPResponse
        ''' <summary>
        ''' FEXResultGet here is one ClsFEXGetCMPR object and is Nothing when the response has no
        ''' such element.
        ''' </summary>
        Public Property FEXResultGet As ClsFEXGetCMPR
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    ''' <summary>
    ''' An authorized voucher as the service gives it back.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXGetCMPR
        Public Property Id As Long
        Public Property Fecha_cbte As String
        Public Property Cbte_tipo As Short
        Public Property Punto_vta As Integer
        Public Property Cbte_nro As Long
        Public Property Tipo_expo As Short
        Public Property Permiso_existente As String
        Public Property Dst_cmp As Short
        Public Property Cliente As String
        Public Property Cuit_pais_cliente As Long
        Public Property Domicilio_cliente As String
        Public Property Id_impositivo As String
        Public Property Moneda_Id As String
        Public Property Moneda_ctz As Decimal
        Public Property Obs_comerciales As String
        Public Property Imp_total As Decimal
        Public Property Obs As String
        Public Property Forma_pago As String
        Public Property Incoterms As String
        Public Property Incoterms_Ds As String
        Public Property Idioma_cbte As Short
        Public Property Fecha_pago As String
        Public Property Cae As String
        Public Property Fch_venc_Cae As String
        Public Property Resultado As String
        Public Property Motivos_Obs As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_Cbte_Tipo
        ''' <summary>
        ''' As an array with no attributes, entries are read from
        ''' &lt;FEXResultGet&gt;&lt;ClsFEXResponse_Cbte_Tipo&gt;…&lt;/ClsFEXResponse_Cbte_Tipo&gt;&lt;/FEXResultGet&gt;.
        ''' The class name is therefore also the expected element name, and renaming the class stops
        ''' the list from being read.
        ''' </summary>
        Public Property FEXResultGet As ClsFEXResponse_Cbte_Tipo()
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_Cbte_Tipo
        ''' <summary>
        ''' A code above 32767 in the response makes deserialization throw rather than truncate,
        ''' because the element text is converted to Short.
        ''' </summary>
        Public Property Cbte_Id As Short
        Public Property Cbte_Ds As String
        Public Property Cbte_vig_desde As String
        Public Property Cbte_vig_hasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_Tex
        Public Property FEXResultGet As ClsFEXResponse_Tex()
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_Tex
        Public Property Tex_Id As Short
        Public Property Tex_Ds As String
        Public Property Tex_vig_desde As String
        Public Property Tex_vig_hasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_Inc
        Public Property FEXResultGet As ClsFEXResponse_Inc()
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_Inc
        ''' <summary>
        ''' Inc_Id is a String, while most sibling lookup Ids are numeric. An integer property would
        ''' throw on non-numeric element text, so keep this type as it is.
        ''' </summary>
        Public Property Inc_Id As String
        Public Property Inc_Ds As String
        Public Property Inc_vig_desde As String
        Public Property Inc_vig_hasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_Idi
        Public Property FEXResultGet As ClsFEXResponse_Idi()
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_Idi
        Public Property Idi_Id As Short
        Public Property Idi_Ds As String
        Public Property Idi_vig_desde As String
        Public Property Idi_vig_hasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_Umed
        Public Property FEXResultGet As ClsFEXResponse_UMed()
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_UMed
        ''' <summary>
        ''' Umed_Id is an Integer, matching the Integer Pro_umed in Item, whereas most other lookup
        ''' Ids in this file are Short.
        ''' </summary>
        Public Property Umed_Id As Integer
        Public Property Umed_Ds As String
        Public Property Umed_vig_desde As String
        Public Property Umed_vig_hasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_DST_pais
        Public Property FEXResultGet As ClsFEXResponse_DST_pais()
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_DST_pais
        Public Property DST_Codigo As Short
        Public Property DST_Ds As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_DST_cuit
        Public Property FEXResultGet As ClsFEXResponse_DST_cuit()
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_DST_cuit
        ''' <summary>
        ''' DST_CUIT is Long for the same eleven-digit range reason as Cuit, while
        ''' ClsFEXResponse_DST_pais uses a Short DST_Codigo instead.
        ''' </summary>
        Public Property DST_CUIT As Long
        Public Property DST_Ds As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_Mon
        Public Property FEXResultGet As ClsFEXResponse_Mon()
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_Mon
        Public Property Mon_Id As String
        Public Property Mon_Ds As String
        Public Property Mon_vig_desde As String
        Public Property Mon_vig_hasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_Mon_CON_COTIZACION
        ''' <summary>
        ''' Unlike the entries of FEXResponse_Mon, each entry here carries a rate and its date
        ''' instead of validity bounds.
        ''' </summary>
        Public Property FEXResultGet As ClsFEXResponse_Mon_CON_Cotizacion()
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_Mon_CON_Cotizacion
        Public Property Mon_Id As String
        Public Property Mon_Ds As String
        Public Property Mon_ctz As Decimal
        Public Property Fecha_ctz As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_Ctz
        ''' <summary>
        ''' This is a single rate result rather than a list, read from one FEXResultGet element.
        ''' </summary>
        Public Property FEXResultGet As ClsFEXResponse_Ctz
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_Ctz
        Public Property Mon_ctz As Decimal
        Public Property Mon_fecha As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_LastID
        Public Property FEXResultGet As ClsFEXResponse_LastID
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_LastID
        ''' <summary>
        ''' Id is Long, the same width as ClsFEXRequest.Id and ClsFEXOutAuthorize.Id.
        ''' </summary>
        Public Property Id As Long
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_PtoVenta
        Public Property FEXResultGet As ClsFEXResponse_PtoVenta()
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_PtoVenta
        Public Property Pve_Nro As Integer
        ''' <summary>
        ''' Pve_Bloqueado and Pve_FchBaja are strings, so any flag or date the service returns is
        ''' passed through as text without interpretation.
        ''' </summary>
        Public Property Pve_Bloqueado As String
        Public Property Pve_FchBaja As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_CheckPermiso
        Public Property FEXResultGet As ClsFEXResponse_CheckPermiso
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_CheckPermiso
        ''' <summary>
        ''' Status is free text, and this type does not map it to any enumeration.
        ''' </summary>
        Public Property Status As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class FEXResponse_Opc
        Public Property FEXResultGet As ClsFEXResponse_Opc()
        Public Property FEXErr As ClsFEXErr
        Public Property FEXEvents As ClsFEXEvents
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class ClsFEXResponse_Opc
        Public Property Opc_Id As String
        Public Property Opc_Ds As String
        Public Property Opc_vig_desde As String
        Public Property Opc_vig_hasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/"), System.SerializableAttribute()>
    Partial Public Class DummyResponse
        ''' <summary>
        ''' This has the same shape as WSFEv1.DummyResponse but is a distinct type in a different
        ''' XML namespace. An instance of one cannot be used where the other is expected.
        ''' </summary>
        Public Property AppServer As String
        Public Property DbServer As String
        Public Property AuthServer As String
    End Class
End Namespace
