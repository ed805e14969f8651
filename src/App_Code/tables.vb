' The tables of the admin pages (schema in site/App_Data/schema.sql)

Public Class cCompanyDictionary
    Inherits cTable
    ''' <summary>
    ''' cTable.Fields finds every public cField member by reflection, so each field declared here is
    ''' a column for ResetAttrs, LoadRow and RenderRow. The string passed in is the column name that
    ''' LoadRow reads from a record, and it is also the caption when no caption is given.
    ''' </summary>
    Public DictionaryID As New cField("DictionaryID"), LanguageID As New cField("LanguageID"), zName As New cField("Name")
    Public Address As New cField("Address"), UserID_Add As New cField("UserID_Add"), Date_Add As New cField("Date_Add")
    Public UserID_Edit As New cField("UserID_Edit"), Date_Edit As New cField("Date_Edit")

    Public Sub New()
        MyBase.New("CompanyDictionary", "Company Dictionary")
    End Sub
End Class

Public Class cCompanyTerms
    Inherits cTable
    ''' <summary>
    ''' Captions given apart from the column names show "Company" and "Name" in headers, while form
    ''' names and SQL keep CompanyID and Name_Unused.
    ''' </summary>
    Public CompanyID As New cField("CompanyID", "Company"), Name_Unused As New cField("Name_Unused", "Name")
    Public ApplicationIDs As New cField("ApplicationIDs", "Applications")

    Public Sub New()
        MyBase.New("CompanyTerms", "Company Terms")
    End Sub
End Class

Public Class cCompanyTermsDictionary
    Inherits cTable
    Public CompanyTermsID As New cField("CompanyTermsID"), LanguageID As New cField("LanguageID"), zName As New cField("Name")
    Public DetailParms As String = "a=gridadd"

    Public Sub New()
        MyBase.New("CompanyTermsDictionary", "Company Terms Dictionary")
    End Sub

    Public ReadOnly Property DetailAdd As Boolean
        Get
            ' A new cSecurity is built on each read, so every access queries TableRights again.
            ' With no row for the table, CanAdd stays False.
            Return New cSecurity(TableName).CanAdd
        End Get
    End Property
End Class

Public Class cCurrencyDictionary
    Inherits cTable
    Public DictionaryID As New cField("DictionaryID"), CurrencyID As New cField("CurrencyID"), LanguageID As New cField("LanguageID")
    Public UserID_Add As New cField("UserID_Add"), Date_Add As New cField("Date_Add")
    Public UserID_Edit As New cField("UserID_Edit"), Date_Edit As New cField("Date_Edit")

    Public Sub New()
        MyBase.New("CurrencyDictionary", "Currency Dictionary")
    End Sub
End Class
