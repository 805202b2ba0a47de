' Holds an assembly's name, version and full name as plain string fields.
Namespace ProgUpdate
    Public Class AssemblyInformation
        Public m_Name As String
        Public m_Version As String
        Public m_FullName As String

    End Class
End Namespace
