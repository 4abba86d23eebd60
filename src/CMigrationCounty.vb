' Holds a szFIPS code string and its migration date, both set by the constructor into public
' fields.
Option Strict On
Option Explicit On 

Public Class CMigrationCounty
    Public m_szFIPS As String
    Public m_dtMigrationDate As Date

    Public Sub New(ByVal szFIPS As String, ByVal dtMigrationDate As Date)
        m_szFIPS = szFIPS
        m_dtMigrationDate = dtMigrationDate

    End Sub

End Class
