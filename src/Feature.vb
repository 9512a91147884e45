' Holds one feature record as a flat set of settable properties with no behaviour of its own.
' Dates and times such as expiry, issue, start and receipt are kept as strings, so any parsing or
' comparison is left to the code that reads them.
Imports System
Public Class Feature

    Public Property Id As Integer
    Public Property Type As String
    Public Property FeatureName As String
    Public Property FeatureVersion As String
    Public Property Expiry As String
    Public Property FeatureCount As Integer
    Public Property OverdraftCount As Integer
    Public Property Used As Integer
    Public Property VendorString As String
    Public Property Issuer As String
    Public Property Issued As String
    Public Property BorrowInterval As Integer
    Public Property RenewInterval As Integer
    Public Property FeatureId As String
    Public Property Starts As String
    Public Property FeatureKind As String
    Public Property Vendor As String
    Public Property MeteredUndoInterval As Integer
    Public Property MeteredReusable As Boolean
    Public Property ReceivedTime As String
    ''' <summary>
    ''' Starts as Nothing until assigned, since nothing here creates the dictionary.
    ''' </summary>
    Public Property SelectorsDictionary As Dictionary(Of String, String)
    Public Property Concurrent As Boolean
    Public Property UncappedOverdraft As Boolean
    Public Property Metered As Boolean
    Public Property Reserved As Integer
    Public Property Uncounted As Boolean

End Class
