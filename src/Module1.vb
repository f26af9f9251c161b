''' <summary>
''' Module members are shared across the application, so every form reads and writes one copy of
''' these values.
''' </summary>
Module Module1
    Public contactName As String = ""
    Public contactName2 As String = ""
    Public companyName As String = ""
    Public companyName2 As String = ""
    Public groupName As String = ""
    Public groupName2 As String = ""
    Public opportunityName As String = ""
    Public opportunityName2 As String = ""
    ''' <summary>
    ''' Unlike the names above, these start as Nothing rather than empty, so calling Length on one
    ''' before it is assigned throws.
    ''' </summary>
    Public contactsName As String
    Public contactsName2 As String
    Public companiesName As String
    Public companiesName2 As String
    Public companysmallName As String
    Public companysmallName2 As String
    Public groupsName As String
    Public groupSmallName As String
    Public groupsName2 As String
    Public groupSmallName2 As String
    Public opportunitiesName As String
    Public opportunitiesName2 As String
    Public dbLocation As String = ""
    Public softwareActivated As Boolean = False
    Public softwareTrial As Boolean = False
    Public longVersionNumber As String = ""
    Public companyCode As String = "CLX"
    Public productCode As String = "NAVMGR"
    Public softwareName As String = "NavBar Manager"

End Module
