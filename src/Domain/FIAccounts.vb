Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>A module's cash account row: the account chosen for its module and posting type.</summary>
    Public Class FICashAc
        Public Property PostingType As String
        Public Property ModuleCode As String
        Public Property Nacccode As Integer
    End Class

    ''' <summary>A module's bank account row under one bank payment type.</summary>
    Public Class FIBankAc
        Public Property PostingType As String
        Public Property ModuleCode As String
        Public Property Nacccode As Integer
    End Class

    ''' <summary>A module's credit account row under one credit payment type.</summary>
    Public Class FICreditAc
        Public Property PostingType As String
        Public Property ModuleCode As String
        Public Property Nacccode As Integer
    End Class

End Namespace
