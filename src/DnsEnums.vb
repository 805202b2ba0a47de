Namespace ProgUpdate

    ''' <summary>
    ''' Numeric DNS record class codes; IN is bracketed because In is a Visual Basic keyword.
    ''' </summary>
    Public Enum DnsClass As Integer
        None = 0
        [IN] = 1
        CS = 2
        CH = 3
        HS = 4
    End Enum

    ''' <summary>
    ''' Only some record type codes have members, so other numbers cast to this enum stay unnamed.
    ''' </summary>
    Public Enum DnsType As Integer
        None = 0
        ANAME = 1
        NS = 2
        SOA = 6
        MX = 15
    End Enum

    ''' <summary>
    ''' One member for each of the sixteen values a four-bit opcode field can hold.
    ''' </summary>
    Public Enum Opcode As Integer
        StandardQuery = 0
        InverseQuerty = 1
        StatusRequest = 2
        Reserverd3 = 3
        Reserverd4 = 4
        Reserverd5 = 5
        Reserverd6 = 6
        Reserverd7 = 7
        Reserverd8 = 8
        Reserverd9 = 9
        Reserverd10 = 10
        Reserverd11 = 11
        Reserverd12 = 12
        Reserverd13 = 13
        Reserverd14 = 14
        Reserverd15 = 15
    End Enum

    Public Enum ReturnCode As Integer
        Success = 0
        FormatError = 1
        ServerFailure = 2
        NameError = 3
        NotImplemented = 4
        Refused = 5
        Other = 6
    End Enum

End Namespace
