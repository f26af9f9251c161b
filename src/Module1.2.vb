''' <summary>
''' Shared terms read by every rename. BeforeLogoff sets them back to these initial values, which
''' match the built-in labels.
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
End Module
