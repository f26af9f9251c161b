''' <summary>
''' Holds program-wide mutable state; as a VB module, its members are shared and usable unqualified
''' anywhere in the project. It keeps entity labels, a parallel set of second labels, a database
''' location, activation and trial flags, a version string and product identifiers.
''' </summary>
Module Module1
    Public companyName As String = "Company"
    Public groupName As String = "Group"
    Public opportunityName As String = "Opportunity"
    Public contactName As String = "Contact"
    Public companiesName As String = "Companies"
    Public groupsName As String = "Groups"
    Public opportunitiesName As String = "Opportunities"
    Public contactsName As String = "Contacts"
    Public companysmallName As String = "company"
    Public groupSmallName As String = "group"
    Public contactName2 As String = ""
    Public companyName2 As String = ""
    Public groupName2 As String = ""
    Public opportunityName2 As String = ""
    ''' <summary>
    ''' These start as Nothing, not empty strings; = comparisons treat both alike, but calling
    ''' members on them throws.
    ''' </summary>
    Public contactsName2 As String
    Public companiesName2 As String
    Public companysmallName2 As String
    Public groupsName2 As String
    Public groupSmallName2 As String
    Public opportunitiesName2 As String
    Public dbLocation As String = ""
    Public softwareActivated As Boolean = False
    Public softwareTrial As Boolean = False
    Public longVersionNumber As String = ""
    Public companyCode As String = "CLX"
    Public productCode As String = "NAVMGR"
    Public softwareName As String = "NavBar Manager"

End Module
