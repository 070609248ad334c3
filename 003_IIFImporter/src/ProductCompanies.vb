''' <summary>
''' Declares process-wide company-count settings as Short fields with initial values, one constant
''' of -9999, and a shared, initially empty list of strings.
''' </summary>
Module ProductCompanies

    Public ProductTotalCompaniesSupported As Short
    Public Const ProductDiamondMaxCompaniesUnlimitedCon As Short = -9999
    Public ProductMaxCompaniesPerLicense As Short = -1
    Public ProductMaxAddtlLicences As Short = 0
    Public ProductDiamondMaxCompaniesCon As Short = 10
    Public QBCompanySelectedFromFormLO As New List(Of String)

End Module
