''' <summary>
''' Holds the BER elements of an SNMP message, shared by request building and response parsing; each
''' array keeps an element's tag, length and value bytes in that order.
''' </summary>
Public Class SNMPOp
    Protected rmsg(1) As Byte
    Protected msg(3) As Byte
    Protected ver(2) As Byte
    Protected comm As Byte
    Protected commlen As Byte
    Protected commval(19) As Byte
    Protected pdu(3) As Byte
    Protected reqid(5) As Byte
    Protected errstat(2) As Byte
    Protected errindex(2) As Byte
    Protected seqlist(3) As Byte
    Protected qlist() As q_list = New q_list(1) {New q_list(), New q_list()}


    ''' <summary>
    ''' One variable binding: sequence header, OID tag, length and value, then value type, length
    ''' and bytes.
    ''' </summary>
    Protected Class q_list
        Public seq(3) As Byte
        Public oid As Byte
        Public oidlen As Byte
        Public oidval(19) As Byte
        Public valtype As Byte
        Public vallen As Byte
        Public value(99) As Byte
    End Class
End Class
