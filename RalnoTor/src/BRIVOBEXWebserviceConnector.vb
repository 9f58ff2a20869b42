Imports System.Net
Imports System.IO
Imports System.Web.Services.Description
Imports System.Xml
Imports System.Xml.Schema
Imports System.Text
Imports System.Configuration
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Web.Services
Imports System.Web.Services.Protocols


''' <summary>
''' Reads a WSDL document over HTTP or from a file, lists its operations, describes one operation's
''' input and output parameters as DataTable rows, and calls an operation by posting a SOAP envelope
''' built as a string. GetParametersByMethod is the hub: it fetches the WSDL, inlines imported
''' schemas through Merge, and flattens one level of complex types through GetObjectDefinition.
''' ExecuteCall copies the caller's values into those rows by name, writes the body, retries with
''' other header and wrapper settings when the post fails, and parses the reply back into the rows.
''' Each method downloads the WSDL again from _Url, and progress is logged to _CallerObject when one
''' is set.
''' </summary>
Public Class BRIVOBEXWebserviceConnector

    ''' <summary>
    ''' WSDL location that every fetch starts from and that Merge resolves schema locations against.
    ''' The constructors append ?wsdl unless String_EndsWith reports that it already ends with WSDL,
    ''' so it usually carries that query.
    ''' </summary>
    Private _Url As String = ""
    ''' <summary>
    ''' Credentials attached to each WSDL fetch and SOAP post made through WebRequest when set. Only
    ''' the username and password constructor fills it, and the schema downloads in Merge do not use
    ''' it.
    ''' </summary>
    Private _netCred As System.Net.NetworkCredential = Nothing
    ''' <summary>
    ''' True selects HttpWebRequest with an Accept header, False selects FileWebRequest. GetMethods,
    ''' GetObjectDefinition, GetParametersByMethod and ExecuteCall recompute it from _Url before
    ''' use, while GetNamespace reads whatever value it holds at that moment, including one set by a
    ''' caller.
    ''' </summary>
    Public Property _WebService As Boolean = True
    ''' <summary>
    ''' Logger reached by late binding: AddDebugLog is resolved at run time, and each call to it
    ''' sits in its own Try with an empty Catch, so a missing method or a failing logger does not
    ''' stop the connector's work.
    ''' </summary>
    Private _CallerObject As Object = Nothing


    ''' <summary>
    ''' Builds a connector without credentials. For HTTP URLs it installs AcceptAllCertifications as
    ''' the certificate callback when the OverrideSSLSecurity app setting converts to True; a
    ''' setting that CBool cannot convert raises InvalidCastException, which is rethrown out of the
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal inURL As String, Optional ByVal inCallerObject As Object = Nothing)
        Try
            ' Example: an endpoint ending in .asmx gets ?wsdl appended, while a path ending in
            ' .wsdl is kept as is. Unlike the other constructor, an empty URL is not exempt here,
            ' so it becomes just ?wsdl.
            If Not String_EndsWith(inURL, "WSDL", False) Then
                inURL += "?wsdl"
            End If

            ' A URL containing HTTP is treated as a web service; anything else, such as a local
            ' path, is later read through FileWebRequest.
            If String_Contains(inURL, "HTTP", False) Then

                _WebService = True
                If Not System.Configuration.ConfigurationManager.AppSettings("OverrideSSLSecurity") Is Nothing Then
                    If CBool(System.Configuration.ConfigurationManager.AppSettings("OverrideSSLSecurity")) = True Then
                        ' ServerCertificateValidationCallback is a static ServicePointManager
                        ' setting, so once assigned it applies to every HTTPS request in the
                        ' process, not only to this connector's requests.
                        System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications
                    End If
                End If
            Else

                _WebService = False
            End If


            _CallerObject = inCallerObject

            _Url = inURL


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Certificate callback that returns True only when sslPolicyErrors is None, so a certificate
    ''' with a name mismatch, a chain error or no certificate at all is still rejected. Being an
    ''' instance method, the static callback keeps a reference to this connector.
    ''' </summary>
    Function AcceptAllCertifications(ByVal sender As Object, ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None

    End Function


    ''' <summary>
    ''' Same URL handling as the first constructor, except that an empty URL stays empty and no
    ''' certificate callback is installed. It also stores the credentials used by later WSDL fetches
    ''' and SOAP posts.
    ''' </summary>
    Public Sub New(ByVal inURL As String, ByVal inUsername As String, ByVal inPassword As String, Optional ByVal inCallerObject As Object = Nothing)
        Try

            If Not String_EndsWith(inURL, "WSDL", False) AndAlso inURL <> "" Then
                inURL += "?wsdl"
            End If

            If String_Contains(inURL, "HTTP", False) Then
                _WebService = True
            Else

                _WebService = False
            End If

            _Url = inURL

            _CallerObject = inCallerObject

            ' NetworkCredential accepts empty or Nothing values, so after this constructor
            ' _netCred is set and every request built by this class carries it.
            _netCred = New System.Net.NetworkCredential(inUsername, inPassword)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Lists the operation names of the first port type, one row per operation in a single
    ''' MethodName column. With an empty _Url it returns a Methods table with no columns at all,
    ''' because the column is added inside the check.
    ''' </summary>
    Public Function GetMethods() As DataTable
        Dim dt_ReturnTable As New System.Data.DataTable("Methods")

        If _Url <> "" Then


            Try
                '##CHECK IF WEBSERVICE or FILE
                If String_Contains(_Url, "HTTP", False) Then
                    _WebService = True
                Else
                    _WebService = False
                End If

                '##CREATE WEBREQUEST
                Dim n_uri As New UriBuilder(_Url)
                ' Setting Query replaces any existing query, so a URL carrying ?wsdl is requested
                ' as ?WSDL; every WSDL fetch in this class rebuilds the address the same way.
                n_uri.Query = "WSDL"
                ' Declared without a type, so l_request is Object and the property sets below are
                ' late-bound. Accept is set only for HTTP because FileWebRequest has no Accept
                ' property and the late-bound set would throw.
                Dim l_request
                If _WebService = True Then
                    l_request = CType(WebRequest.Create(n_uri.Uri), HttpWebRequest)
                Else
                    l_request = CType(WebRequest.Create(n_uri.Uri), FileWebRequest)
                End If

                l_request.Method = "GET"
                If _WebService = True Then
                    l_request.Accept = "text/xml"
                End If
                If Not _netCred Is Nothing Then
                    l_request.Credentials = _netCred
                End If

                dt_ReturnTable.Columns.Add("MethodName")

                Dim s_input_message_name As String
                Dim s_output_message_name As String
                Dim sc_service As Web.Services.Description.ServiceDescription

                ' The description is parsed while the stream is open; the port types are read
                ' after the inner Using has closed it, which works because ServiceDescription.Read
                ' has already consumed the whole stream.
                Using l_response As System.Net.WebResponse = l_request.GetResponse()
                    Using l_stream As System.IO.Stream = l_response.GetResponseStream()

                        sc_service = ServiceDescription.Read(l_stream)

                    End Using
                    For Each pt As PortType In sc_service.PortTypes
                        For Each op As Web.Services.Description.Operation In pt.Operations
                            Dim s_method_name As String = op.Name
                            s_input_message_name = op.Messages.Input.Message.Name
                            s_output_message_name = op.Messages.Output.Message.Name

                            ' These lookups run for each operation although only the name is
                            ' stored. An operation whose message cannot be found by name, or has
                            ' no parts, throws here and the exception leaves GetMethods.
                            Dim s_input_element_name As String = sc_service.Messages(s_input_message_name).Parts(0).Element.Name
                            Dim s_output_element_name As String = sc_service.Messages(s_output_message_name).Parts(0).Element.Name

                            dt_ReturnTable.Rows.Add(s_method_name)
                        Next
                        ' Exit For stops after the first port type, so operations that appear only
                        ' in later port types are not listed.
                        Exit For
                    Next
                End Using


            Catch ex As Exception
                Throw ex
            End Try

        End If

        Return dt_ReturnTable
    End Function

    ''' <summary>
    ''' Returns the fields of a named schema type as Name, DataType and Value rows. It looks for a
    ''' top-level schema item whose Name equals inObjectName, or failing that one whose .NET type
    ''' name equals it, and reads rows only when that item is a complex type whose particle is a
    ''' sequence; an element match yields no rows.
    ''' </summary>
    Public Function GetObjectDefinition(ByVal inObjectName As String) As DataTable
        Try

            '##CHECK IF WEBSERVICE or FILE
            If String_Contains(_Url, "HTTP", False) Then
                _WebService = True
            Else
                _WebService = False
            End If

            '##CREATE WEBREQUEST
            Dim n_uri As New UriBuilder(_Url)
            n_uri.Query = "WSDL"
            Dim l_request
            If _WebService = True Then
                l_request = CType(WebRequest.Create(n_uri.Uri), HttpWebRequest)
            Else
                l_request = CType(WebRequest.Create(n_uri.Uri), FileWebRequest)
            End If

            l_request.Method = "GET"
            If _WebService = True Then
                l_request.Accept = "text/xml"
            End If
            If Not _netCred Is Nothing Then
                l_request.Credentials = _netCred
            End If

            Dim sc_service As System.Web.Services.Description.ServiceDescription

            ' The table is named after the requested type, and its Value column is left empty for
            ' callers such as ExecuteCall to fill from a reply.
            Dim dt_ReturnTable As New System.Data.DataTable(inObjectName)
            dt_ReturnTable.Columns.Add("Name", GetType(String))
            dt_ReturnTable.Columns.Add("DataType", GetType(String))
            dt_ReturnTable.Columns.Add("Value", GetType(String)) '### NOT USED - MUST BE POPULATED OUTSIDE OF FUNCTION - TYPE COULD CHANGE


            Using l_response As System.Net.WebResponse = l_request.GetResponse()
                Using l_stream As System.IO.Stream = l_response.GetResponseStream()

                    sc_service = ServiceDescription.Read(l_stream)

                End Using
                ' The schema search inside does not use pt or op, so the same schemas are scanned
                ' once per operation; the first sequence-based complex type found returns from
                ' inside these loops.
                For Each pt As PortType In sc_service.PortTypes
                    For Each op As Web.Services.Description.Operation In pt.Operations

                        Dim sc_types As Types = sc_service.Types
                        For Each xsc As XmlSchema In sc_types.Schemas
                            Dim b_definition_found As Boolean = False
                            Dim b_definition_element_type_found As Boolean = False

                            ' Items are read late-bound; an item whose type has no Name property
                            ' throws, the empty Catch skips it, and the scan continues with the
                            ' next item.
                            For Each psc_object As Object In xsc.Items
                                Try
                                    If psc_object.Name = inObjectName Then
                                        b_definition_found = True
                                        Exit For
                                    End If
                                Catch ex As Exception

                                End Try
                            Next
                            ' Fallback match on the item's .NET type name: an inObjectName of
                            ' XmlSchemaComplexType would match the first complex type in the
                            ' schema whatever its declared name.
                            If Not b_definition_found Then
                                'PART IF POSSIBLE TO BE ANONYMOUS ELEMENT TYPE
                                For Each p_item As Object In xsc.Items
                                    Try
                                        If p_item.GetType.Name = inObjectName Then
                                            b_definition_element_type_found = True
                                            Exit For
                                        End If
                                    Catch ex As Exception

                                    End Try
                                Next
                            End If

                            ' Both flags are reset for each schema, so a match in one schema does
                            ' not carry into the next; when neither flag is set no item passes and
                            ' that schema adds nothing.
                            For Each psc_object As Object In xsc.Items

                                Try
                                    Dim tmp_condition As Boolean = False
                                    If b_definition_found Then
                                        tmp_condition = (psc_object.Name = inObjectName)
                                    ElseIf b_definition_element_type_found Then
                                        tmp_condition = (psc_object.GetType.Name = inObjectName)
                                    End If

                                    If tmp_condition Then
                                        Dim s_basic_name As String
                                        ' The cast to XmlSchemaElement works as a type test: it
                                        ' succeeds for an element, which adds no rows and lets the
                                        ' scan continue, and throws for a complex type, whose
                                        ' Catch reads the fields.
                                        Try
                                            'BASIC ELEMENT
                                            s_basic_name = CType(psc_object, XmlSchemaElement).Name
                                        Catch ex1 As Exception 'COMPLEX HAS MORE PARTICLES
                                            ' Assumes a sequence particle; for choice, all or no
                                            ' particle the cast throws and the outer Catch
                                            ' swallows it. If a sequence member is not an element,
                                            ' the cast inside the loop throws after earlier rows
                                            ' were added; those rows stay and the scan goes on
                                            ' without returning.
                                            Dim xsc_item As XmlSchemaObject
                                            For Each xsc_item In CType(CType(psc_object, XmlSchemaComplexType).Particle, XmlSchemaSequence).Items
                                                Dim dr_row As System.Data.DataRow = dt_ReturnTable.NewRow
                                                Dim e_element As XmlSchemaElement = CType(xsc_item, XmlSchemaElement)

                                                dr_row.Item("Name") = e_element.Name
                                                ' With no named type, the DataType comes from an
                                                ' inline simple type restriction, so an element
                                                ' restricting xs:string yields string; in every
                                                ' other case it stays Undefined.
                                                If e_element.SchemaTypeName.Name = "" Then
                                                    dr_row.Item("DataType") = "Undefined" 'CAN GO TO SCHEMA DEFINITION
                                                    Try
                                                        'CHECK IF SIMPLE MIN OCCURS MAX OCCURS = 0
                                                        If TypeOf e_element.SchemaType Is Schema.XmlSchemaSimpleType Then
                                                            Dim xsst_type As XmlSchemaSimpleType = CType(e_element.SchemaType, XmlSchemaSimpleType)
                                                            If TypeOf xsst_type.Content Is Schema.XmlSchemaSimpleTypeRestriction Then
                                                                Dim xsstr_type As XmlSchemaSimpleTypeRestriction = CType(xsst_type.Content, XmlSchemaSimpleTypeRestriction)
                                                                dr_row.Item("DataType") = xsstr_type.BaseTypeName.Name
                                                            End If
                                                        End If

                                                    Catch ex6 As Exception

                                                    End Try
                                                    ' A restriction whose base is itself an inline type
                                                    ' has an empty BaseTypeName, so such a row is reset
                                                    ' to Undefined here.
                                                    If dr_row.Item("DataType").ToString.Trim = "" Then
                                                        dr_row.Item("DataType") = "Undefined"
                                                    End If
                                                Else
                                                    dr_row.Item("DataType") = e_element.SchemaTypeName.Name
                                                End If

                                                dt_ReturnTable.Rows.Add(dr_row)
                                            Next

                                            ' Logs each row gathered for this type before
                                            ' returning it.
                                            For Each dr As System.Data.DataRow In dt_ReturnTable.Rows
                                                Try
                                                    If Not _CallerObject Is Nothing Then
                                                        _CallerObject.AddDebugLog("INFO", dr.Item("Name").ToString & " | " & dr.Item("DataType").ToString, "", "BRIVOBEXWebserviceConnector", "GetObjectDefinition")
                                                    End If
                                                Catch exCaller As Exception

                                                End Try
                                            Next
                                            ' Returning here means only the first matching complex
                                            ' type across all schemas and port types is described.
                                            Return dt_ReturnTable
                                        End Try
                                    End If
                                Catch ex As Exception
                                End Try

                            Next
                        Next
                    Next
                Next
            End Using
            ' Reached when no sequence-based complex type completed, so the logged count is zero
            ' unless a sequence was only partly read before a cast failed.
            Try
                If Not _CallerObject Is Nothing Then
                    _CallerObject.AddDebugLog("INFO", dt_ReturnTable.Rows.Count & " Object Definitions Detected for " & inObjectName & " (2):", "", "BRIVOBEXWebserviceConnector", "GetObjectDefinition")
                End If
            Catch ex As Exception

            End Try

            For Each dr As System.Data.DataRow In dt_ReturnTable.Rows
                Try
                    If Not _CallerObject Is Nothing Then
                        _CallerObject.AddDebugLog("INFO", dr.Item("Name").ToString & " | " & dr.Item("DataType").ToString, "", "BRIVOBEXWebserviceConnector", "GetObjectDefinition")
                    End If
                Catch exCaller1 As Exception

                End Try
            Next

            Return dt_ReturnTable

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Downloads and parses the WSDL again and returns its targetNamespace. It uses the current
    ''' _WebService value instead of recomputing it, and ExecuteCall calls it several times per
    ''' message, each time a separate download.
    ''' </summary>
    Public Function GetNamespace() As String
        Try
            '##CREATE WEBREQUEST
            Dim n_uri As New UriBuilder(_Url)
            n_uri.Query = "WSDL"
            Dim l_request
            If _WebService = True Then
                l_request = CType(WebRequest.Create(n_uri.Uri), HttpWebRequest)
            Else
                l_request = CType(WebRequest.Create(n_uri.Uri), FileWebRequest)
            End If

            l_request.Method = "GET"
            If _WebService = True Then
                l_request.Accept = "text/xml"
            End If
            If Not _netCred Is Nothing Then
                l_request.Credentials = _netCred
            End If

            Dim sc_service As Web.Services.Description.ServiceDescription

            Using l_response As System.Net.WebResponse = l_request.GetResponse()
                Using l_stream As System.IO.Stream = l_response.GetResponseStream()

                    sc_service = ServiceDescription.Read(l_stream)

                End Using

                Return sc_service.TargetNamespace
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Inlines imported schemas into the WSDL types section and returns the resulting XML, or an
    ''' empty string when the types section has no import. Each import's schemaLocation is resolved
    ''' against _Url and loaded, every complexType in it is wrapped in an element of the same name,
    ''' and the schema root is appended to the first types element after the original schema
    ''' elements have been removed. Without any types element the loop ends and the unchanged
    ''' document text is returned.
    ''' </summary>
    Public Function Merge(ByVal wsdl_url As System.IO.Stream) As String

        Dim x As XDocument = Nothing
        x = XDocument.Load(wsdl_url)
        ' Names are compared by LocalName only, so types, import and schema match whatever prefix
        ' or namespace they carry.
        For Each el As XElement In x.Elements().Descendants()
            If el.Name.LocalName = "types" Then
                Dim schemaElements = From f In x.Elements().Descendants() Where f.Name.LocalName = "types" Select f
                ' ToList snapshots the import elements before the schemas holding them are removed
                ' below, so their schemaLocation attributes can still be read afterwards.
                Dim importElements = (From f2 In schemaElements.Descendants() Where f2.Name.LocalName = "import").ToList
                If importElements.Count = 0 Then
                    Return String.Empty
                End If
                Dim typesElement As XElement = (From f2 In x.Elements().Descendants() Where f2.Name.LocalName = "types").FirstOrDefault
                Dim schemaeTagElementsA = From f2 In x.Elements().Descendants() Where f2.Name.LocalName = "types"
                ' Removes every schema under any types element, including schemas that declare
                ' types inline next to their imports; those inline declarations are not carried
                ' into the result.
                schemaeTagElementsA.Descendants.Where(Function(f) f.Name.LocalName = "schema").Remove()
                For Each importElement As XElement In importElements

                    ' Example: with _Url ending in svc?wsdl, a schemaLocation of svc?xsd=xsd0
                    ' resolves to the same folder with query xsd=xsd0. An import without
                    ' schemaLocation makes Attribute return Nothing, this line throws, and Merge
                    ' has no handler of its own.
                    Dim y As XDocument = XDocument.Load(New Uri(New Uri(_Url), importElement.Attribute("schemaLocation").Value).AbsoluteUri)
                    Dim complextypes As New List(Of XElement)
                    ' ToList fixes the set of complex types before the loop replaces nodes, so the
                    ' replacements do not disturb a query still walking the tree.
                    complextypes = (From f3 In y.Elements().Descendants() Where f3.Name.LocalName = "complexType").ToList()
                    Dim ff As XNode = y.Document.FirstNode
                    For Each complexType As XElement In complextypes ' "In" is used to get the items.
                        ' The wrapper uses the schema root's namespace, so a complexType named
                        ' Order becomes an element named Order containing the original
                        ' complexType. Nested anonymous complex types are in the list too, and one
                        ' without a name attribute throws on the next line.
                        Dim elementTag As XElement = New XElement(y.Root.Name.Namespace + "element", complexType)
                        elementTag.Add(New XAttribute("name", complexType.Attribute("name").Value))
                        complexType.ReplaceWith(elementTag)
                    Next
                    ' Imported schemas are appended in import order, so after a merge
                    ' Types.Schemas(0), which GetParametersByMethod reads, is the first imported
                    ' schema.
                    typesElement.Add(y.Root)
                Next
                ' Only the first element named types is processed; the outer loop serves to find
                ' it.
                Exit For

            End If
        Next
        Return x.ToString()

    End Function

    ''' <summary>
    ''' Describes one operation as rows of Name, DataType, Value, Type (Input or Output), Complex
    ''' and Namespace, and returns the first SOAP 1.1 address and the namespace of a matched wrapper
    ''' element through the ByRef arguments. It reads the WSDL once, merges imported schemas through
    ''' Merge, and searches only the first schema of the result.
    ''' </summary>
    Public Function GetParametersByMethod(ByVal inMethodName As String, Optional ByRef out_soap_address_location As String = "", Optional ByRef out_method_namespace As String = "") As DataTable
        Try


            '##CHECK IF WEBSERVICE or FILE
            If String_Contains(_Url, "HTTP", False) Then
                _WebService = True
            Else
                _WebService = False
            End If

            '##CREATE WEBREQUEST
            Dim n_uri As New UriBuilder(_Url)
            n_uri.Query = "WSDL"
            Dim l_request
            If _WebService = True Then
                l_request = CType(WebRequest.Create(n_uri.Uri), HttpWebRequest)
            Else
                l_request = CType(WebRequest.Create(n_uri.Uri), FileWebRequest)
            End If

            l_request.Method = "GET"
            If _WebService = True Then
                l_request.Accept = "text/xml"
            End If
            If Not _netCred Is Nothing Then
                l_request.Credentials = _netCred
            End If

            Dim dt_ReturnTable As New System.Data.DataTable("Parameters")
            dt_ReturnTable.Columns.Add("Name", GetType(String))
            dt_ReturnTable.Columns.Add("DataType", GetType(String))
            dt_ReturnTable.Columns.Add("Value", GetType(Object))
            dt_ReturnTable.Columns.Add("Type", GetType(String))
            dt_ReturnTable.Columns.Add("Complex", GetType(Boolean))
            dt_ReturnTable.Columns.Add("Namespace", GetType(String))


            Dim sc_service As Web.Services.Description.ServiceDescription
            Using l_response As System.Net.WebResponse = l_request.GetResponse()

                Dim s_WSDL As String = ""

                ' The whole response is read as UTF-8 text so it can be parsed twice from an
                ' in-memory copy, once by ServiceDescription and once by Merge.
                Using l_stream As System.IO.Stream = l_response.GetResponseStream()
                    Dim sr_Reader As New StreamReader(l_stream, System.Text.Encoding.UTF8)


                    s_WSDL = sr_Reader.ReadToEnd()

                End Using

                Dim msXML As New System.IO.MemoryStream
                ' StreamWriter without an encoding writes UTF-8, matching the decoding above.
                ' Flush is needed before rewinding, or the MemoryStream would still be empty when
                ' read.
                Dim s_xml As StreamWriter = New StreamWriter(msXML)

                s_xml.Write(s_WSDL)
                s_xml.Flush()
                msXML.Position = 0
                sc_service = ServiceDescription.Read(msXML)
                ' Rewinds again because ServiceDescription.Read consumed the stream and Merge
                ' loads from the same one.
                msXML.Position = 0

                Dim s_merged_WSDL As String = Merge(msXML)
                msXML.Dispose()
                s_xml.Dispose()

                ' An empty result means no imports, and the first parse stands; otherwise the
                ' merged document replaces it, so imported types appear in Types.Schemas.
                If Not String.IsNullOrEmpty(s_merged_WSDL) Then
                    Dim msXML1 As New System.IO.MemoryStream
                    Dim s_xml1 As StreamWriter = New StreamWriter(msXML1)

                    s_WSDL = ""
                    s_xml1.Write(s_merged_WSDL)
                    s_xml1.Flush()
                    msXML1.Position = 0

                    sc_service = ServiceDescription.Read(msXML1)
                    s_xml1.Dispose()
                    msXML1.Dispose()
                End If

                For Each pt As PortType In sc_service.PortTypes
                    For Each op As Web.Services.Description.Operation In pt.Operations
                        ' Names are compared after trimming both sides. Every port type is
                        ' searched, so an operation repeated in several port types adds its rows
                        ' once per port type.
                        If op.Name.Trim = inMethodName.Trim Then
                            Dim s_input_message_name As String = op.Messages.Input.Message.Name
                            Dim s_output_message_name As String = op.Messages.Output.Message.Name

                            ' Only the first part of each message is used, which fits
                            ' document/literal wrapped messages such as input element GetUser and
                            ' output element GetUserResponse. A part defined by type instead of
                            ' element gives an empty name that matches no schema element.
                            Dim s_input_element_name As String = sc_service.Messages(s_input_message_name).Parts(0).Element.Name
                            Dim s_output_element_name As String = sc_service.Messages(s_output_message_name).Parts(0).Element.Name

                            'RETRIEVE INPUT ITEMS
                            '#############################################################################################

                            Dim sc_schema As XmlSchema
                            Dim sc_element As XmlSchemaObject

                            ' Only Schemas(0) is searched. Reading Items(0) throws when that
                            ' schema has no items; the variable is reassigned by the loop anyway.
                            sc_schema = sc_service.Types.Schemas(0)
                            sc_element = sc_schema.Items(0)

                            For Each sc_element In sc_schema.Items
                                Dim sc_element1 As XmlSchemaElement = Nothing
                                Try
                                    ' A non-element item such as a complexType or simpleType fails
                                    ' the cast, is skipped by the empty Catch and leaves
                                    ' sc_element1 as Nothing.
                                    sc_element1 = CType(sc_element, XmlSchemaElement)
                                Catch ex As Exception

                                End Try
                                If Not sc_element1 Is Nothing Then
                                    Dim s_element_name As String = NVL(sc_element1.Name, "")
                                    ' Matches both wrapper elements, so input and output rows come
                                    ' from one pass over the schema; Or evaluates both
                                    ' comparisons.
                                    If sc_element1.Name.Trim = s_input_element_name.Trim Or sc_element1.Name.Trim = s_output_element_name.Trim Then
                                        'Rereive Namespace for Input
                                        Try
                                            ' Overwritten on each matching element, so the
                                            ' returned namespace belongs to whichever of the input
                                            ' and output wrappers is matched last.
                                            out_method_namespace = sc_element1.QualifiedName.Namespace
                                        Catch exNM As Exception

                                        End Try

                                        Dim sc_complex_type As XmlSchemaType = sc_element1.SchemaType
                                        Dim sc_as_complex_type As XmlSchemaComplexType = Nothing
                                        Try
                                            sc_as_complex_type = CType(sc_complex_type, XmlSchemaComplexType)
                                        Catch ex As Exception

                                        End Try

                                        If Not sc_as_complex_type Is Nothing Then
                                            Dim xsp_particle As XmlSchemaParticle = sc_as_complex_type.Particle

                                            Dim xss_sequence As XmlSchemaSequence = Nothing
                                            Try
                                                ' Only a sequence particle is expanded; choice or
                                                ' all makes the cast throw, xss_sequence stays
                                                ' Nothing, and the wrapper contributes no rows.
                                                xss_sequence = CType(xsp_particle, XmlSchemaSequence)
                                            Catch ex As Exception

                                            End Try

                                            If Not xss_sequence Is Nothing Then
                                                Try
                                                    ' The loop variable is typed XmlSchemaElement, so
                                                    ' the first member that is not an element, for
                                                    ' example xs:any, throws and the Catch ends this
                                                    ' sequence with the rows added so far kept.
                                                    For Each xse_sequence_element As XmlSchemaElement In xss_sequence.Items
                                                        Dim dr As System.Data.DataRow = dt_ReturnTable.NewRow()
                                                        dr.Item("Name") = xse_sequence_element.Name

                                                        ' A member with an inline type has no type name and
                                                        ' becomes Undefined; CheckComplex of an empty name
                                                        ' returns True, but the Undefined guard below keeps
                                                        ' such members as single rows.
                                                        If xse_sequence_element.SchemaTypeName.Name = "" Then
                                                            dr.Item("DataType") = "Undefined"
                                                        Else
                                                            dr.Item("DataType") = xse_sequence_element.SchemaTypeName.Name
                                                        End If

                                                        Try
                                                            dr.Item("Namespace") = xse_sequence_element.QualifiedName.Namespace
                                                        Catch exNM As Exception

                                                        End Try

                                                        dr.Item("Complex") = CheckComplex(xse_sequence_element.SchemaTypeName.Name)
                                                        dr.Item("Value") = ""
                                                        ' IIf picks Input when the parent is the input
                                                        ' wrapper; IIf evaluates both arguments, which does
                                                        ' nothing here since both are constants.
                                                        dr.Item("Type") = IIf(sc_element1.Name.Trim = s_input_element_name.Trim, "Input", "Output")

                                                        ' Example: a member order of type Order whose
                                                        ' sequence holds Id of type int and Note of type
                                                        ' string is replaced by rows order.Id and
                                                        ' order.Note, each with Type copied from the parent,
                                                        ' Complex True and no Namespace. The order row
                                                        ' itself is not added, so if GetObjectDefinition
                                                        ' finds nothing the member disappears; deeper levels
                                                        ' are not expanded.
                                                        If dr.Item("Complex") = True And Not dr.Item("DataType") = "Undefined" Then 'CONSTRUCT NEW SUBOBECT - ONE LEVEL ONLY
                                                            Dim dt_subtable As DataTable = GetObjectDefinition(dr.Item("DataType"))
                                                            For Each dr_subitem As DataRow In dt_subtable.Rows
                                                                Dim dr_item As System.Data.DataRow
                                                                dr_item = dt_ReturnTable.NewRow
                                                                dr_item.Item("Name") = dr.Item("Name") & "." & dr_subitem.Item("Name")
                                                                dr_item.Item("DataType") = dr_subitem.Item("DataType")
                                                                dr_item.Item("Type") = dr.Item("Type")
                                                                dr_item.Item("Value") = dr_subitem.Item("Value")
                                                                dr_item.Item("Complex") = True
                                                                dt_ReturnTable.Rows.Add(dr_item)
                                                            Next
                                                        Else
                                                            dt_ReturnTable.Rows.Add(dr)
                                                        End If
                                                    Next
                                                Catch ex As Exception

                                                End Try
                                            End If
                                        Else 'NOT COMPLEX ELEMENT
                                            ' The wrapper has a named type or a non-complex inline
                                            ' type, so the wrapper itself becomes one row, without
                                            ' a Namespace value.
                                            Dim dr As System.Data.DataRow = dt_ReturnTable.NewRow
                                            dr.Item("Name") = sc_element1.Name

                                            If sc_element1.SchemaTypeName.Name = "" Then
                                                dr.Item("DataType") = "Undefined"
                                            Else
                                                dr.Item("DataType") = sc_element1.SchemaTypeName.Name
                                            End If

                                            dr.Item("Complex") = CheckComplex(sc_element1.SchemaTypeName.Name)
                                            dr.Item("Value") = ""
                                            dr.Item("Type") = IIf(sc_element1.Name.Trim = s_input_element_name.Trim, "Input", "Output")

                                            ' There is no Undefined guard here: a wrapper with no
                                            ' type name has DataType Undefined and Complex True,
                                            ' so GetObjectDefinition is asked for the name
                                            ' Undefined and the row appears only as flattened
                                            ' children, if any.
                                            If dr.Item("Complex") = True Then 'CONSTRUCT NEW SUBOBECT - ONE LEVEL ONLY
                                                Dim dt_subtable As DataTable = GetObjectDefinition(dr.Item("DataType"))
                                                For Each dr_subitem As DataRow In dt_subtable.Rows
                                                    Dim dr_item As System.Data.DataRow
                                                    dr_item = dt_ReturnTable.NewRow
                                                    dr_item.Item("Name") = dr.Item("Name") & "." & dr_subitem.Item("Name")
                                                    dr_item.Item("DataType") = dr_subitem.Item("DataType")
                                                    dr_item.Item("Type") = dr.Item("Type")
                                                    dr_item.Item("Value") = dr_subitem.Item("Value")
                                                    dr_item.Item("Complex") = True
                                                    dt_ReturnTable.Rows.Add(dr_item)
                                                Next
                                            Else
                                                dt_ReturnTable.Rows.Add(dr)
                                            End If

                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next

                ' Looks for the first port extension whose exact type is SoapAddressBinding with a
                ' location. Soap12AddressBinding derives from it but fails the exact GetType test,
                ' so SOAP 1.2 addresses are not returned.
                If Not sc_service.Services Is Nothing Then
                    If sc_service.Services.Count > 0 Then
                        For Each sc_item As Web.Services.Description.Service In sc_service.Services
                            For Each scp_item As Web.Services.Description.Port In sc_item.Ports
                                For Each objext As Object In scp_item.Extensions
                                    If objext.GetType() = GetType(Web.Services.Description.SoapAddressBinding) Then
                                        ' objext is Object, so Location is read late-bound; the
                                        ' exact type check above ensures the property exists.
                                        If objext.Location <> "" Then
                                            out_soap_address_location = objext.Location
                                            Exit For
                                        End If
                                    End If
                                Next
                                ' Each Exit For leaves one level once a location is set, so the
                                ' first address in document order wins. A non-empty value passed
                                ' in by the caller also ends the search after the first port.
                                If out_soap_address_location <> "" Then
                                    Exit For
                                End If
                            Next
                            If out_soap_address_location <> "" Then
                                Exit For
                            End If
                        Next
                    End If
                End If
            End Using
            ' Diagnostics only: the count and each row are logged, and nothing here changes the
            ' returned table.
            Try
                If Not _CallerObject Is Nothing Then
                    _CallerObject.AddDebugLog("INFO", dt_ReturnTable.Rows.Count & " Parameters Found:", "", "BRIVOBEXWebserviceConnector", "GetParametersByMethod")
                End If

            Catch ex As Exception

            End Try

            For Each dr As DataRow In dt_ReturnTable.Rows
                Try
                    If Not _CallerObject Is Nothing Then
                        _CallerObject.AddDebugLog("INFO", dr.Item("Name").ToString & " | " & dr.Item("DataType").ToString & " | " & dr.Item("Type").ToString & " | " & dr.Item("Value").ToString & " | " & dr.Item("Complex").ToString, "", "BRIVOBEXWebserviceConnector", "GetParametersByMethod")
                    End If
                Catch ex As Exception

                End Try
            Next

            Return dt_ReturnTable
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Treats a type name as complex unless it equals one of the listed primitive names; int gives
    ''' False, while long, short, anyType, Undefined or an empty string give True. An exception
    ''' during the comparisons yields False.
    ''' </summary>
    Private Function CheckComplex(ByVal inString As String) As Boolean
        Dim b_result As Boolean = True
        Try
            If String_Equals(inString, "STRING", False) Then
                b_result = False
            ElseIf String_Equals(inString, "INT", False) Then
                b_result = False
            ElseIf String_Equals(inString, "BOOLEAN", False) Then
                b_result = False
            ElseIf String_Equals(inString, "CHAR", False) Then
                b_result = False
            ElseIf String_Equals(inString, "DATETIME", False) Then
                b_result = False
            ElseIf String_Equals(inString, "DATE", False) Then
                b_result = False
            ElseIf String_Equals(inString, "DECIMAL", False) Then
                b_result = False
            ElseIf String_Equals(inString, "FLOAT", False) Then
                b_result = False
            ElseIf String_Equals(inString, "DOUBLE", False) Then
                b_result = False
            ElseIf String_Equals(inString, "BYTE", False) Then
                b_result = False
            ElseIf String_Equals(inString, "BASE64BINARY", False) Then
                b_result = False
            End If

        Catch ex As Exception
            b_result = False
        End Try

        Return b_result

    End Function

    ''' <summary>
    ''' Older call path: posts to _Url itself, query included, with a SOAPAction of _Url without
    ''' ?wsdl plus a colon and the method name, and a method wrapper in the tempuri namespace. It
    ''' fills values, reads Output rows from the reply without retries or fallbacks, and returns the
    ''' value of the row whose name starts with the method name and has no dot.
    ''' </summary>
    Public Function ExecuteCall_OLD(ByVal inMethodName As String, ByRef inParameters As DataTable) As Object
        '##FUNCTION TO EXECUTE CALL, APPLY VALUES FROM INPUT TABLE AND RETURN QUERY AND VALUES IN INPUT TABLE
        Try


            Dim s_ev_URI As String = _Url

            Dim dt_current_method_parameters As DataTable

            Dim out_soap_address_location As String = ""
            Dim out_namespace As String = ""
            dt_current_method_parameters = GetParametersByMethod(inMethodName, out_soap_address_location, out_namespace)

            ' Non-blank caller values are copied by Name into the freshly described rows; blank
            ' values are ignored, and caller rows whose names match nothing are neither sent nor
            ' returned.
            For Each dr_find_param As DataRow In inParameters.Rows
                If NVL(dr_find_param.Item("Value"), "").ToString.Trim <> "" Then
                    For Each dr_set_param As DataRow In dt_current_method_parameters.Rows
                        If String_Equals(dr_set_param.Item("Name"), dr_find_param.Item("Name"), False) Then
                            dr_set_param.Item("Value") = dr_find_param.Item("Value")
                            Exit For
                        End If
                    Next
                End If
            Next

            '##CREATE WEBREQUEST
            Dim n_uri As New UriBuilder(_Url)
            Dim l_request As Net.HttpWebRequest = CType(WebRequest.Create(n_uri.Uri), HttpWebRequest)
            If Not _netCred Is Nothing Then
                l_request.Credentials = _netCred
            End If
            l_request.Method = "POST"
            l_request.ContentType = "text/xml; charset=utf-8"
            l_request.Accept = "text/xml"
            ' Example: an _Url ending in svc.asmx?wsdl gives a header of that URL without ?wsdl,
            ' followed by a colon and the method name.
            l_request.Headers.Add("SOAPAction", _Url.Replace("?wsdl", "") + ":" + inMethodName)
            l_request.PreAuthenticate = True


            '##BUILD SOAP MESSAGE
            Dim s_message As String = ""

            ' The method wrapper uses the tempuri namespace here whatever the service's
            ' targetNamespace is.
            s_message = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><" & inMethodName & " xmlns=""http://tempuri.org/"">"

            For Each dr_main_param As DataRow In dt_current_method_parameters.Rows
                If dr_main_param.Item("Type") = "Input" Then
                    ' A complex input with a known type expects Value to hold a DataTable with
                    ' Name and Value columns, written one level deep; an Undefined complex input
                    ' is written as plain escaped text.
                    If ParseBoolean(dr_main_param.Item("Complex"), False) And Not String_Equals(dr_main_param.Item("DataType"), "UNDEFINED", False) Then 'NEEDS TO DEAL WITH UNDEFINED BECAUSE VALUE IS SET OUTSIDE OF THIS FUNCTION
                        'ONLY DEAL WITH FIRST LAYERS - OTHERS TAKEN CARE OF THROUGH "VALUE" WHICH COULD BE A DATATABLE OF COMPLEX PARAMETER
                        Dim dt_complex_info As New DataTable
                        dt_complex_info = dr_main_param.Item("Value")
                        s_message = s_message & "<" & dr_main_param.Item("Name") & ">"
                        For Each dr_complex_detail As DataRow In dt_complex_info.Rows
                            s_message = s_message & "<" & dr_complex_detail.Item("Name") & ">"
                            ' SecurityElement.Escape writes characters such as less-than and
                            ' ampersand as entities in values; element names are inserted as they
                            ' stand.
                            s_message = s_message & System.Security.SecurityElement.Escape(dr_complex_detail.Item("Value").ToString)
                            s_message = s_message & "</" & dr_complex_detail.Item("Name") & ">"
                        Next
                        s_message = s_message & "</" & dr_main_param.Item("Name") & ">"
                    Else
                        s_message = s_message & "<" & dr_main_param.Item("Name") & ">"
                        s_message = s_message & System.Security.SecurityElement.Escape(dr_main_param.Item("Value").ToString)
                        s_message = s_message & "</" & dr_main_param.Item("Name") & ">"
                    End If
                Else
                    Continue For 'OUTPUT PARAMS DON't NEED TO BE ADDED
                End If
            Next

            s_message = s_message & "</" & inMethodName & "></s:Body></s:Envelope>"

            '## BYTE CODE
            Dim bt_message() As Byte = System.Text.Encoding.UTF8.GetBytes(s_message)
            ' ContentLength must be set before GetRequestStream and uses the UTF-8 byte count,
            ' which exceeds the string length when the text has non-ASCII characters.
            l_request.ContentLength = bt_message.Length

            ' WRITE SOAP REQUEST
            Dim l_StreamWriter As IO.Stream = l_request.GetRequestStream()
            l_StreamWriter.Write(bt_message, 0, bt_message.Length)
            l_StreamWriter.Close()

            '## HANDLE RESPONSE
            Dim l_Response As Net.HttpWebResponse = Nothing
            ' GetResponse throws on error statuses such as the 500 that carries a SOAP fault, and
            ' that exception leaves through the outer Catch without any retry.
            l_Response = CType(l_request.GetResponse(), HttpWebResponse)
            Dim sr_Reader As New StreamReader(l_Response.GetResponseStream(), System.Text.Encoding.UTF8)
            Dim s_Response As String = sr_Reader.ReadToEnd()
            l_Response.Close()

            Dim lst_params As New List(Of Parameter)

            '## PARSE RESPONSE
            Dim l_XMLResponse As New XmlDocument()
            ' With XmlResolver set to Nothing, LoadXml does not fetch external DTDs or entities
            ' referenced by the reply.
            l_XMLResponse.XmlResolver = Nothing

            l_XMLResponse.LoadXml(s_Response)
            Dim l_XMLNode As XmlNodeList

            Dim l_output = Nothing 'MAIN OUTPUT WHICH COULD BE EITHER DATASET OR VALUE ONLY


            For Each dr_main_param As DataRow In dt_current_method_parameters.Rows
                If String_Equals(dr_main_param.Item("Type"), "OUTPUT", False) Then
                    Dim s_value As Object = Nothing
                    ' GetElementsByTagName matches the qualified name, so an element written as
                    ' ns:GetUserResult is not found by the plain name. A missing node makes
                    ' Item(0) Nothing, and reading it below throws into the empty Catch.
                    l_XMLNode = l_XMLResponse.GetElementsByTagName(dr_main_param.Item("Name"))
                    Dim n_node As XmlElement = l_XMLNode.Item(0)


                    ' A simple output takes the inner XML of the first matching element; the row
                    ' named after the method without a dot, for example GetUserResult for GetUser,
                    ' becomes the return value.
                    If NVL(dr_main_param.Item("Complex"), False) = False Then 'IE NOT A DATASET
                        Try
                            s_value = l_XMLNode.Item(0).InnerXml
                            dr_main_param.Item("Value") = s_value
                            If Not String_Contains(dr_main_param.Item("Name"), ".", False) AndAlso String_StartsWith(dr_main_param.Item("Name"), inMethodName, False) Then
                                l_output = s_value
                            End If
                        Catch ex As Exception

                        End Try
                    Else 'POPULATE DATASET
                        Try
                            ' An Undefined complex output is loaded into a DataSet from the
                            ' element's own markup, so a reply that embeds a serialized DataSet
                            ' comes back as one.
                            If dr_main_param.Item("DataType") = "Undefined" Then

                                Dim ds_temp As New DataSet

                                '################
                                Dim myNode1 As XmlNode = l_XMLNode.Item(0)
                                Dim xmlreader1 As New XmlTextReader(myNode1.OuterXml, XmlNodeType.Element, Nothing)
                                ds_temp.ReadXml(xmlreader1)
                                '###################

                                dr_main_param.Item("Value") = ds_temp
                                If Not dr_main_param.Item("Name").ToString.Contains(".") AndAlso String_StartsWith(dr_main_param.Item("Name"), inMethodName, False) Then
                                    l_output = ds_temp
                                End If
                            Else
                                ' A named complex output is described again by
                                ' GetObjectDefinition, and each field takes the text of the first
                                ' element with that name anywhere in the reply, not only inside
                                ' this output element.
                                Dim dt_temp As DataTable = GetObjectDefinition(dr_main_param.Item("DataType"))

                                For Each dr_in_object As DataRow In dt_temp.Rows
                                    Dim l_XMLNodeI As XmlElement
                                    l_XMLNodeI = CType(l_XMLResponse.GetElementsByTagName(dr_in_object.Item("Name")).Item(0), XmlElement)

                                    If Not l_XMLNodeI Is Nothing Then
                                        dr_in_object.Item("Value") = NVL(l_XMLNodeI.InnerText, "")
                                    End If
                                Next

                                dr_main_param.Item("Value") = dt_temp
                                If Not dr_main_param.Item("Name").ToString.Contains(".") AndAlso String_StartsWith(dr_main_param.Item("Name"), inMethodName, False) Then
                                    l_output = dt_temp
                                End If
                            End If
                        Catch ex As Exception
                            Throw ex
                        End Try
                    End If

                End If
            Next


            ' Walks backwards so removing a row does not shift rows not yet visited; the ByRef
            ' table is then replaced by a copy of the described rows with their filled values.
            For i As Integer = inParameters.Rows.Count - 1 To 0 Step -1
                If Not String_Contains(inParameters.Rows(i).Item("Name"), ".", False) AndAlso String_StartsWith(inParameters.Rows(i).Item("Name"), inMethodName, False) Then
                    inParameters.Rows.Remove(inParameters.Rows(i))
                End If
            Next

            Try
                inParameters = dt_current_method_parameters.Copy
            Catch ex As Exception

            End Try
            Return l_output


        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Calls inMethodName: describes its parameters, copies caller values in by name, builds a SOAP
    ''' 1.1 envelope and posts it, then reads Output rows back from the reply. The return value is
    ''' the row named after the method without a dot, else the first simple output, else a boolean
    ''' found anywhere in the reply, else the inner XML of the MethodResponse element. inParameters
    ''' is replaced by the described rows minus that result row. A failed GetResponse leads to a
    ''' call to itself with other header and wrapper settings.
    ''' </summary>
    Public Function ExecuteCall(ByVal inMethodName As String, ByRef inParameters As DataTable, Optional inAddSOAPActionHeader As Boolean = True, Optional inAddMethodName As Boolean = False) As Object
        Try

            Dim s_ev_URI As String = _Url
            Dim s_out_namespace As String = ""


            '##CHECK IF WEBSERVICE or FILE
            If String_Contains(_Url, "HTTP", False) Then
                _WebService = True
            Else
                _WebService = False
            End If

            Dim s_tmp_url As String = ""
            Dim dt_current_method_parameters As DataTable
            dt_current_method_parameters = GetParametersByMethod(inMethodName, s_tmp_url, s_out_namespace)

            'PLAY ON CLEVER URL
            If _WebService = True And String_EndsWith(_Url, ".wsdl", False) = True Then 'NOT A WCF SERVICE
                'CHECK FOR SOAPADDRESSLOC
                If s_tmp_url <> "" Then
                    s_ev_URI = s_tmp_url
                End If
            End If

            ' A urn: namespace forces the method wrapper on. Because this changes the local
            ' argument, the Catch around GetResponse sees inAddMethodName True for such services,
            ' and the first failure is rethrown without a retry.
            If String_StartsWith(s_out_namespace, "urn:", False) Then
                inAddMethodName = True
            End If

            'AutoComplete
            For Each dr_find_param As DataRow In inParameters.Rows
                ' Non-blank caller values overwrite the described rows' values by Name, so caller
                ' names must use the flattened form, for example order.Id.
                If NVL(dr_find_param.Item("Value"), "").ToString.Trim <> "" Then
                    For Each dr_set_param As DataRow In dt_current_method_parameters.Rows
                        If String_Equals(dr_set_param.Item("Name"), dr_find_param.Item("Name"), False) Then
                            dr_set_param.Item("Value") = dr_find_param.Item("Value")
                            Exit For
                        End If
                    Next
                End If
            Next

            '##CREATE WEBREQUEST
            Dim n_uri As New UriBuilder(s_ev_URI)


            ' Object-typed and late-bound as in the other methods; Accept is again set only for
            ' HTTP requests.
            Dim l_request
            If _WebService = True Then
                l_request = CType(WebRequest.Create(n_uri.Uri), HttpWebRequest)
            Else
                l_request = CType(WebRequest.Create(n_uri.Uri), FileWebRequest)
            End If

            If Not _netCred Is Nothing Then
                l_request.Credentials = _netCred
            End If

            l_request.Method = "POST"
            l_request.ContentType = "text/xml; charset=utf-8"
            If _WebService = True Then
                l_request.Accept = "text/xml"
            End If

            Dim s_namespace As String = GetNamespace()

            ' A trailing slash is trimmed so the header joins cleanly: a namespace of urn:orders
            ' with or without a final slash gives the header urn:orders:GetOrder.
            If s_namespace.EndsWith("/") Then
                s_namespace = s_namespace.Substring(0, s_namespace.Length - 1)
            End If

            If inAddSOAPActionHeader = True Then
                ' Compared after trimming, so the tempuri default namespace with or without its
                ' trailing slash sends no SOAPAction header.
                If Not s_namespace = "http://tempuri.org" Then
                    l_request.Headers.Add("SOAPAction", s_namespace + ":" + inMethodName)

                End If
            End If
            l_request.PreAuthenticate = True
            ' Timeout is in milliseconds, so 500000 allows 500 seconds for the response.
            l_request.Timeout = 500000

            ' Collects distinct urn: namespaces of the method and its rows; only the first is
            ' declared as the urn prefix on the envelope, so every urn:-prefixed name below
            ' resolves to that one namespace.
            Dim lst_namespaces As New List(Of String)

            If String_StartsWith(s_out_namespace, "urn:", False) Then
                lst_namespaces.Add(s_out_namespace)
            End If
            For Each dr As DataRow In dt_current_method_parameters.Rows
                If String_StartsWith(dr.Item("Namespace"), "urn:", False) Then
                    If Not lst_namespaces.Contains(dr.Item("Namespace")) Then
                        lst_namespaces.Add(dr.Item("Namespace"))
                    End If
                End If
            Next


            '##BUILD SOAP MESSAGE
            Dim s_message As String = ""
            s_message &= "<?xml version=""1.0"" encoding=""utf-8""?>"
            s_message &= "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"""
            If lst_namespaces.Count > 0 Then
                s_message &= " xmlns:urn=""" & lst_namespaces.Item(0) & """"
            End If
            s_message &= "><soap:Body>"

            'ADD METHOD NAME
            If inAddMethodName Then
                If String_StartsWith(s_out_namespace, "urn:", False) Then
                    ' Each GetNamespace here downloads the WSDL again; the wrapper declares the
                    ' targetNamespace as its default namespace.
                    s_message &= "<urn:" & inMethodName & " xmlns=""" & GetNamespace & """>"
                Else
                    s_message &= "<" & inMethodName & " xmlns=""" & GetNamespace & """>"
                End If
            End If

            '## CREATE LIST OF MEMBERS
            dt_current_method_parameters.Columns.Add("AddedToMessage", GetType(Boolean))

            For Each dr_main_param As DataRow In dt_current_method_parameters.Rows
                If Not NVL(dr_main_param.Item("AddedToMessage"), False) Then
                    If dr_main_param.Item("Type") = "Input" Then
                        If ParseBoolean(dr_main_param.Item("Complex"), False) And Not String_Equals(dr_main_param.Item("DataType"), "UNDEFINED", False) Then 'NEEDS TO DEAL WITH UNDEFINED BECAUSE VALUE IS SET OUTSIDE OF THIS FUNCTION
                            'DEAL WITH FIRST LAYERS - TAKEN CARE OF THROUGH "VALUE" WHICH COULD BE A DATATABLE OF COMPLEX PARAMETER

                            If dr_main_param.Item("Name").ToString.Contains(".") Then
                                ' Groups rows by the text before the first dot: rows order.Id = 5
                                ' and order.Paid = True of type boolean become an order element
                                ' holding Id 5 and Paid 1. Only the segment after the first dot is
                                ' used as the child name, so a row named a.b.c is written as b.
                                If Not s_message.Contains("<" & dr_main_param.Item("Name").ToString.Split(".")(0) & ">") Then
                                    Dim dr_items() As DataRow

                                    ' The Select filter does not look at Type, so every row
                                    ' sharing the prefix is written under it and marked as added.
                                    dr_items = dt_current_method_parameters.Select("Name Like '" & dr_main_param.Item("Name").ToString.Split(".")(0) & ".%'")

                                    ' IIf evaluates both arguments, so GetNamespace downloads the
                                    ' WSDL here even when the method wrapper is written and the
                                    ' shorter tag is chosen.
                                    s_message &= "<" & dr_main_param.Item("Name").ToString.Split(".")(0) & IIf(Not inAddMethodName, " xmlns=""" & GetNamespace & """>", ">")
                                    For Each dr_complex_detail As DataRow In dr_items
                                        If String_StartsWith(dr_complex_detail.Item("Namespace"), "urn:", False) Then
                                            s_message &= "<urn:" & dr_complex_detail.Item("Name").ToString.Split(".")(1) & ">"
                                        Else
                                            s_message &= "<" & dr_complex_detail.Item("Name").ToString.Split(".")(1) & ">"
                                        End If
                                        Try
                                            ' Boolean members are written as 1 or 0 through
                                            ' ParseBoolean; other values are escaped text, and the
                                            ' Catch falls back to escaped text if the comparison
                                            ' or conversion throws.
                                            If String_Equals(dr_complex_detail.Item("DataType"), "boolean", False) Then
                                                s_message &= IIf(ParseBoolean(dr_complex_detail.Item("Value"), False), "1", "0")
                                            Else
                                                s_message &= System.Security.SecurityElement.Escape(dr_complex_detail.Item("Value").ToString)
                                            End If
                                        Catch ex As Exception
                                            s_message &= System.Security.SecurityElement.Escape(dr_complex_detail.Item("Value").ToString)
                                        End Try
                                        If String_StartsWith(dr_complex_detail.Item("Namespace"), "urn:", False) Then
                                            s_message &= "</urn:" & dr_complex_detail.Item("Name").ToString.Split(".")(1) & ">"
                                        Else
                                            s_message &= "</" & dr_complex_detail.Item("Name").ToString.Split(".")(1) & ">"
                                        End If
                                        dr_complex_detail.Item("AddedToMessage") = True
                                    Next
                                    s_message &= "</" & dr_main_param.Item("Name").ToString.Split(".")(0) & ">"
                                End If
                            Else
                                ' A non-dotted complex input expects Value to be a DataTable with
                                ' Name and Value columns and optionally DataType; a value that is
                                ' not a DataTable fails this assignment and the exception leaves
                                ' ExecuteCall through the outer Catch.
                                Dim dt_complex_info As New DataTable
                                dt_complex_info = dr_main_param.Item("Value")
                                If String_StartsWith(dr_main_param.Item("Namespace"), "urn:", False) Then
                                    s_message &= "<urn:" & dr_main_param.Item("Name") & ">"
                                Else
                                    s_message &= "<" & dr_main_param.Item("Name") & ">"
                                End If
                                For Each dr_complex_detail As DataRow In dt_complex_info.Rows
                                    s_message &= "<" & dr_complex_detail.Item("Name") & ">"
                                    Try
                                        If String_Equals(dr_complex_detail.Item("DataType"), "boolean", False) Then
                                            s_message &= IIf(ParseBoolean(dr_complex_detail.Item("Value"), False), "1", "0")
                                        Else
                                            s_message &= System.Security.SecurityElement.Escape(dr_complex_detail.Item("Value").ToString)
                                        End If
                                    Catch ex As Exception
                                        s_message &= System.Security.SecurityElement.Escape(dr_complex_detail.Item("Value").ToString)
                                    End Try
                                    s_message &= "</" & dr_complex_detail.Item("Name") & ">"
                                Next
                                If String_StartsWith(dr_main_param.Item("Namespace"), "urn:", False) Then
                                    s_message &= "</urn:" & dr_main_param.Item("Name") & ">"
                                Else
                                    s_message &= "</" & dr_main_param.Item("Name") & ">"
                                End If
                            End If
                        Else
                            ' Simple inputs and Undefined complex inputs are written as one
                            ' element, prefixed urn: when the row's namespace is a urn.
                            If String_StartsWith(dr_main_param.Item("Namespace"), "urn:", False) Then
                                s_message &= "<urn:" & dr_main_param.Item("Name") & ">"
                            Else
                                s_message &= "<" & dr_main_param.Item("Name") & ">"
                            End If
                            Try
                                If String_Equals(dr_main_param.Item("DataType"), "boolean", False) Then
                                    s_message &= IIf(ParseBoolean(dr_main_param.Item("Value"), False), "1", "0")
                                Else
                                    s_message &= System.Security.SecurityElement.Escape(dr_main_param.Item("Value").ToString)
                                End If
                            Catch ex As Exception
                                s_message &= System.Security.SecurityElement.Escape(dr_main_param.Item("Value").ToString)
                            End Try
                            If String_StartsWith(dr_main_param.Item("Namespace"), "urn:", False) Then
                                s_message &= "</urn:" & dr_main_param.Item("Name") & ">"
                            Else
                                s_message &= "</" & dr_main_param.Item("Name") & ">"
                            End If
                        End If
                    End If
                    ' Output rows are marked here too without being written, so the mark means
                    ' handled rather than sent.
                    dr_main_param.Item("AddedToMessage") = True
                End If
            Next


            If dt_current_method_parameters.Columns.Contains("AddedToMessage") Then
                dt_current_method_parameters.Columns.Remove("AddedToMessage")
            End If

            If inAddMethodName Then
                If String_StartsWith(s_out_namespace, "urn:", False) Then
                    s_message &= "</urn:" & inMethodName & ">"
                Else
                    s_message &= "</" & inMethodName & ">"
                End If
            End If

            s_message &= "</soap:Body></soap:Envelope>"

            Try
                If Not _CallerObject Is Nothing Then
                    _CallerObject.AddDebugLog("INFO", "Message Sent : " & s_message, "", "BRIVOBEXWebserviceConnector", "ExecuteCall")
                End If

            Catch ex As Exception

            End Try

            '## BYTE CODE
            Dim bt_message() As Byte = System.Text.Encoding.UTF8.GetBytes(s_message)
            ' Set from the UTF-8 byte count before the request stream is opened.
            l_request.ContentLength = bt_message.Length

            ' WRITE SOAP REQUEST
            Dim l_StreamWriter As IO.Stream = l_request.GetRequestStream()
            l_StreamWriter.Write(bt_message, 0, bt_message.Length)
            l_StreamWriter.Close()

            '## HANDLE RESPONSE
            Dim l_Response As Net.HttpWebResponse = Nothing
            ' Retry order with default arguments: header without wrapper, then neither header nor
            ' wrapper, then wrapper without header, after which the failure is rethrown. Each
            ' retry repeats the WSDL downloads and still sees the caller's original inParameters,
            ' which are replaced only after a successful parse.
            Try
                l_Response = CType(l_request.GetResponse(), HttpWebResponse)

            Catch ex As Exception
                If inAddSOAPActionHeader = True And inAddMethodName = False Then
                    'REPEAT WIHTOUT SOAP ACTION HEADER
                    Try
                        If Not _CallerObject Is Nothing Then
                            _CallerObject.AddDebugLog("ERROR", ex.Message, "", "BRIVOBEXWebserviceConnector", "ExecuteCall")
                        End If
                    Catch exNC11 As Exception

                    End Try
                    Return ExecuteCall(inMethodName, inParameters, False, False)
                ElseIf inAddSOAPActionHeader = False And inAddMethodName = False Then
                    'REPEAT WITHOUT SOAP ACTION HEADER BUT WITH METHOD NAME
                    Return ExecuteCall(inMethodName, inParameters, False, True)
                ElseIf inAddSOAPActionHeader = True And inAddMethodName = False Then
                    'REPEAT WITH SOAP ACTION HEADER AND METHOD NAME
                    Return ExecuteCall(inMethodName, inParameters, True, True)
                Else

                    Throw ex

                End If
            End Try

            ' Reached only with a successful response; retries return from inside the Catch above.
            Dim sr_Reader As New StreamReader(l_Response.GetResponseStream(), System.Text.Encoding.UTF8)
            Dim s_Response As String = sr_Reader.ReadToEnd()
            l_Response.Close()

            Dim lst_params As New List(Of Parameter)

            Try
                If Not _CallerObject Is Nothing Then
                    _CallerObject.AddDebugLog("INFO", "PARAMETERS (" & dt_current_method_parameters.Rows.Count & ") :", "", "BRIVOBEXWebserviceConnector", "ExecuteCall")
                End If

            Catch ex As Exception

            End Try


            '## PARSE RESPONSE
            Dim l_XMLResponse As New XmlDocument()
            ' With XmlResolver set to Nothing, LoadXml does not fetch external DTDs or entities
            ' referenced by the reply.
            l_XMLResponse.XmlResolver = Nothing

            l_XMLResponse.LoadXml(s_Response)
            Dim l_XMLNode As XmlNodeList

            Dim l_output = Nothing 'MAIN OUTPUT WHICH COULD BE EITHER DATASET OR VALUE ONLY
            ' Each row runs in its own Try, so an error while reading one output is logged and the
            ' loop moves on to the next row.
            For Each dr_main_param As DataRow In dt_current_method_parameters.Rows
                Try
                    If Not _CallerObject Is Nothing Then
                        _CallerObject.AddDebugLog("INFO", dr_main_param.Item("Name").ToString.Trim & " | " & dr_main_param.Item("Type").ToString.Trim & " | " & dr_main_param.Item("DataType").ToString.Trim & " | " & IIf(NVL(dr_main_param.Item("Complex"), False), "COMPLEX", "NOT COMPLEX") & " | " & dr_main_param.Item("Value").ToString.Trim & " | ", "", "BRIVOBEXWebserviceConnector", "ExecuteCall")
                    End If

                Catch ex As Exception

                End Try
                Try


                    If String_Equals(dr_main_param.Item("Type"), "OUTPUT", False) Then
                        Try
                            ' Complex is recomputed from DataType for outputs: flattened rows of
                            ' primitive types such as order.Id of type int are read as simple
                            ' values, while Undefined rows become complex and are read as a
                            ' DataSet.
                            dr_main_param.Item("Complex") = CheckComplex(dr_main_param.Item("DataType"))
                        Catch ex As Exception

                        End Try
                        Dim s_value As Object = Nothing
                        l_XMLNode = l_XMLResponse.GetElementsByTagName(dr_main_param.Item("Name"))
                        ' For dotted rows the lookup falls back to the segment after the first
                        ' dot, so order.Id is searched as Id; for plain names the same query is
                        ' run again.
                        If l_XMLNode.Count = 0 Then
                            If dr_main_param.Item("Name").ToString.Contains(".") Then
                                l_XMLNode = l_XMLResponse.GetElementsByTagName(dr_main_param.Item("Name").ToString.Split(".")(1))
                            Else
                                l_XMLNode = l_XMLResponse.GetElementsByTagName(dr_main_param.Item("Name"))
                            End If

                        End If
                        Try
                            If Not _CallerObject Is Nothing Then
                                If l_XMLNode.Count > 0 Then
                                    _CallerObject.AddDebugLog("INFO", "INNER XML: " & l_XMLNode.Item(0).InnerXml.Trim, "", "BRIVOBEXWebserviceConnector", "ExecuteCall")
                                Else
                                    _CallerObject.AddDebugLog("INFO", "INNER XML: Nothing", "", "BRIVOBEXWebserviceConnector", "ExecuteCall")
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                        If NVL(dr_main_param.Item("Complex"), False) = False Then 'IE NOT A DATASET
                            Try
                                ' A missing element leaves s_value Nothing, which is still stored
                                ' in the row.
                                If l_XMLNode.Count > 0 Then
                                    s_value = l_XMLNode.Item(0).InnerXml
                                End If

                                dr_main_param.Item("Value") = s_value
                                ' The method-prefixed row without a dot replaces the return value;
                                ' any other simple output fills it only while it is still empty,
                                ' so the first such output is the fallback result.
                                If Not String_Contains(dr_main_param.Item("Name"), ".", False) AndAlso String_StartsWith(dr_main_param.Item("Name"), inMethodName, False) Then
                                    l_output = s_value
                                Else
                                    If l_output Is Nothing Then
                                        l_output = s_value
                                    End If
                                End If

                            Catch ex As Exception
                                Try
                                    If Not _CallerObject Is Nothing Then
                                        _CallerObject.AddDebugLog("ERROR", ex.Message, 1, "BRIVOBEXWebserviceConnector", "ExecuteCall")
                                    End If

                                Catch exc1 As Exception

                                End Try
                            End Try
                        Else 'POPULATE DATASET
                            Try
                                ' If no element matched, Item(0) is Nothing and reading OuterXml
                                ' throws; the Catch logs and rethrows, and the per-row Catch below
                                ' logs it again and moves to the next row.
                                If dr_main_param.Item("DataType") = "Undefined" Then
                                    'PROBABLY STRING == ANYTYPE

                                    Dim ds_temp As New DataSet

                                    '################
                                    Dim myNode1 As XmlNode = l_XMLNode.Item(0)
                                    Dim xmlreader1 As New XmlTextReader(myNode1.OuterXml, XmlNodeType.Element, Nothing)
                                    ds_temp.ReadXml(xmlreader1)
                                    '###################

                                    dr_main_param.Item("Value") = ds_temp
                                    If Not String_Contains(dr_main_param.Item("Name"), ".", False) AndAlso String_StartsWith(dr_main_param.Item("Name"), inMethodName, False) Then
                                        l_output = ds_temp
                                    End If
                                Else
                                    'ANY CUSTOM OBJECTS SHOULD HAVE A CORRECT COMPLEX_DATA TYPE
                                    Dim dt_temp As DataTable = GetObjectDefinition(dr_main_param.Item("DataType"))
                                    ' Fields are filled from the first element of the same name
                                    ' anywhere in the reply, as in ExecuteCall_OLD.
                                    For Each dr_in_object As DataRow In dt_temp.Rows
                                        Dim l_XMLNodeI As XmlElement
                                        l_XMLNodeI = CType(l_XMLResponse.GetElementsByTagName(dr_in_object.Item("Name")).Item(0), XmlElement)

                                        If Not l_XMLNodeI Is Nothing Then
                                            dr_in_object.Item("Value") = NVL(l_XMLNodeI.InnerText, "")
                                        End If
                                    Next

                                    dr_main_param.Item("Value") = dt_temp
                                    If Not String_Contains(dr_main_param.Item("Name"), ".", False) AndAlso String_StartsWith(dr_main_param.Item("Name"), inMethodName, False) Then
                                        l_output = dt_temp
                                    End If
                                End If
                            Catch ex As Exception
                                Try
                                    If Not _CallerObject Is Nothing Then
                                        _CallerObject.AddDebugLog("ERROR", ex.Message, 2, "BRIVOBEXWebserviceConnector", "ExecuteCall")
                                    End If

                                Catch exc1 As Exception

                                End Try
                                Throw ex
                            End Try
                        End If

                    End If
                Catch ex As Exception
                    Try
                        If Not _CallerObject Is Nothing Then
                            _CallerObject.AddDebugLog("ERROR", ex.Message, 0, "BRIVOBEXWebserviceConnector", "ExecuteCall")
                        End If

                    Catch exc1 As Exception

                    End Try
                End Try
            Next

            Try
                ' Last resort when no output gave a value: every element of the reply is logged,
                ' elements whose qualified name is not yet a row are added as String outputs,
                ' envelope and body included, and text that TryParseBoolean accepts becomes the
                ' result. Once a result is set, only method-prefixed names without a dot can
                ' replace it.
                If l_output Is Nothing Then
                    Dim l_XMLNode_test As XmlNodeList = l_XMLResponse.GetElementsByTagName("*")
                    For Each l_node As XmlNode In l_XMLNode_test
                        Try
                            Try
                                If Not _CallerObject Is Nothing Then
                                    If Not l_node.FirstChild Is Nothing Then
                                        If Not l_node.FirstChild.Value Is Nothing Then
                                            _CallerObject.AddDebugLog("INFO", "param - " & l_node.Name & " = " & l_node.FirstChild.Value, "", "BRIVOBEXWebserviceConnector", "ExecuteCall")
                                        Else
                                            _CallerObject.AddDebugLog("INFO", "param - " & l_node.Name & " = Nothing", "", "BRIVOBEXWebserviceConnector", "ExecuteCall")
                                        End If
                                    Else
                                        _CallerObject.AddDebugLog("INFO", "param - " & l_node.Name & " = Nothing", "", "BRIVOBEXWebserviceConnector", "ExecuteCall")
                                    End If
                                End If
                            Catch ex As Exception

                            End Try

                            ' Only the first child's Value counts, which is the text of an element
                            ' holding plain text; an element whose first child is another element
                            ' gives an empty string.
                            Dim s_value As String = ""

                            If Not l_node.FirstChild Is Nothing Then
                                If Not l_node.FirstChild.Value Is Nothing Then
                                    s_value = l_node.FirstChild.Value
                                End If
                            End If

                            Dim b_element_match_found As Boolean = False
                            For Each dr_current_param As DataRow In dt_current_method_parameters.Rows
                                If String_Equals(dr_current_param.Item("Name"), l_node.Name, False) Then
                                    b_element_match_found = True
                                    Exit For
                                End If
                            Next
                            ' New rows use the element's qualified name, prefix included, and are
                            ' returned to the caller through inParameters.
                            If Not b_element_match_found Then
                                Dim dr_new_seed As DataRow = dt_current_method_parameters.NewRow

                                dr_new_seed.Item("Name") = l_node.Name
                                dr_new_seed.Item("DataType") = "String"
                                dr_new_seed.Item("Type") = "Output"
                                dr_new_seed.Item("Complex") = False
                                dr_new_seed.Item("Value") = s_value

                                dt_current_method_parameters.Rows.Add(dr_new_seed)
                            End If

                            If l_output Is Nothing Or (Not String_Contains(l_node.Name, ".", False) AndAlso String_StartsWith(l_node.Name, inMethodName, False)) Then

                                Dim bl_new_value As Boolean = False
                                If TryParseBoolean(s_value, bl_new_value) Then
                                    l_output = bl_new_value
                                End If

                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End If
            Catch ex As Exception

            End Try

            '' ########### NB EXTRA - FOR SUPER RETURN
            Try
                ' Final fallback: the inner XML of the element named method plus Response, for
                ' example GetUserResponse, found by its unprefixed name only.
                If l_output Is Nothing Then
                    Dim l_XMLNode_test As XmlNodeList = l_XMLResponse.GetElementsByTagName(inMethodName & "Response")
                    If l_XMLNode_test.Count > 0 Then
                        l_output = l_XMLNode_test.Item(0).InnerXml
                    End If
                End If
            Catch ex As Exception

            End Try

            'CLEAN LIST
            For i As Integer = dt_current_method_parameters.Rows.Count - 1 To 0 Step -1
                ' Walks backwards so removals do not skip rows; the result row is dropped from the
                ' returned table because its value is already the return value.
                If Not String_Contains(dt_current_method_parameters.Rows(i).Item("Name"), ".", False) AndAlso String_StartsWith(dt_current_method_parameters.Rows(i).Item("Name"), inMethodName, False) Then
                    dt_current_method_parameters.Rows.Remove(dt_current_method_parameters.Rows(i))
                End If
            Next

            Try
                ' The caller's variable is pointed at a copy, so the DataTable object the caller
                ' passed in is left as it was; if Copy throws, the variable keeps the original
                ' table.
                inParameters = dt_current_method_parameters.Copy
            Catch ex As Exception

            End Try
            Return l_output


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Serializes a DataTable as its inline schema followed by a DiffGram and returns the text,
    ''' typed as Object since no return type is declared. The table passed in is changed: pending
    ''' changes are accepted, row errors cleared and a blank name replaced.
    ''' </summary>
    Public Shared Function ConvertDataTableToXMLString(ByVal inDataTable As System.Data.DataTable)
        Try

            Dim strResult As New StringWriter
            ' AcceptChanges marks every row Unchanged and removes deleted rows, so the DiffGram
            ' carries current values without before images.
            inDataTable.AcceptChanges() ' Method for the DataTable object that  commits changes

            If inDataTable.HasErrors = True Then
                ' Array of rows with errors
                Dim dataErrors() As DataRow = inDataTable.GetErrors()

                ' Loop to clear row errors
                Dim errorIndex As Integer
                For errorIndex = 0 To dataErrors.Length - 1
                    ' Row errors are cleared so the DiffGram written below carries no error
                    ' entries.
                    dataErrors(errorIndex).ClearErrors()
                Next errorIndex

                inDataTable.AcceptChanges()
            End If


            If inDataTable.TableName.ToString.Trim = "" Then
                ' WriteXmlSchema throws for a table without a name, so a blank name is replaced
                ' before writing.
                inDataTable.TableName = "DataTable"
            End If

            ' True writes the schema of related child tables too; schema and data go to one
            ' StringWriter, so the result is two XML documents back to back.
            inDataTable.WriteXmlSchema(strResult, True)
            inDataTable.WriteXml(strResult, XmlWriteMode.DiffGram)

            ' StringWriter reports UTF-16, so each written declaration names utf-16, and Replace
            ' removes every occurrence; a DocumentElement tag, when present, gets an explicit
            ' empty default namespace.
            Return strResult.ToString.Replace("<?xml version=""1.0"" encoding=""utf-16""?>", "").Replace("<DocumentElement>", "<DocumentElement xmlns="""" >").Trim

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
