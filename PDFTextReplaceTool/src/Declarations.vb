' Holds module-wide shared state: two integer buffers with their counts, two text-helper
' instances, the single validator instance and two plain values.
Imports System.Environment
Imports VelneLia

Module Declarations
    Public Const FWS_INT_MAX As Integer = 10000
    ''' <summary>
    ''' Declaring the array with its bound gives indices 0 to 10000, so it has 10001 slots.
    ''' </summary>
    Public FWS_INT(FWS_INT_MAX) As Integer
    Public FWS_INT_COUNT As Integer

    Public Const FDD_INT_MAX As Integer = 10000
    Public FDD_INT(FDD_INT_MAX) As Integer
    Public FDD_INT_COUNT As Integer

    Public PDFMiscTextMethod As New TextMethods

    Public AppValidator As New EnDe.AppValidatorClass


    Public MyTextMisc As New TextMethods


    Public BugagaBlya As Boolean

    Public CurrentLanguage As Integer


End Module
