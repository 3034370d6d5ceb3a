Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' The one row of FA interface parameter settings: the checkbox settings, the account codes
    ''' (0 = not set) and the round-off upper limit.
    ''' </summary>
    Public Class FAInterfaceDto
        ''' <summary>
        ''' Each property's name, lowercased, is the column that GetParameterSettings reads and the
        ''' column and parameter name that SaveParameterSettings writes in fa_parameter_settings.
        ''' Renaming, adding or removing a property therefore changes that SQL. A property with no
        ''' matching column makes the save fail, and the read as well once a row is stored.
        ''' </summary>
        Public Property postcompli As Boolean
        Public Property blkposteddata As Boolean
        Public Property GRNstorebill As Boolean
        Public Property Consumptionpost As Boolean
        Public Property Indcardcollectionpost As Boolean
        ''' <summary>
        ''' The Integer properties hold account codes taken from the NACC_CODE values of the page's
        ''' lists, where 0 is the "--Select--" entry.
        ''' </summary>
        Public Property purOtherAdj As Integer
        Public Property purOtherAdjcc As Integer
        Public Property Purcrnoteac As Integer
        Public Property Purcashdisac As Integer
        ''' <summary>
        ''' roundlimit is the only Decimal, and the page fills it from a text box rather than from a
        ''' list.
        ''' </summary>
        Public Property roundlimit As Decimal
        Public Property roundac As Integer
        Public Property creditdispute As Integer
        Public Property creditdiscount As Integer
        Public Property creditcollextra As Integer
        Public Property credittds As Integer
        Public Property GstInSeparateAC As Boolean
        Public Property PurchaseTaxbased As Boolean
        Public Property ptaxseperation As Boolean
        Public Property ipcashtempac As Integer
        Public Property extradis As Integer
        Public Property tcsac As Integer
        Public Property phnsac As Integer
        Public Property servicetax As Integer
        Public Property edcess As Integer
        Public Property shedcess As Integer
        Public Property Opadvance As Integer
        Public Property opcashtempac As Integer
        Public Property collservicetax As Integer
        Public Property colledcess As Integer
        Public Property collshedcess As Integer
        Public Property labipcrac As Integer
        Public Property labopcrac As Integer
    End Class

End Namespace
