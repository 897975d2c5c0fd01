' Turns one tab-separated runway record into an object whose eight values are exposed through
' read-only properties. The constructor does all the work: it splits the line, cleans each field
' and stores it as text, and the properties only hand those strings back.
Option Compare Text

Imports System.Text.RegularExpressions

Namespace ProSimUtils
Public Class clsRunway
    ''' <summary>
    ''' Class label passed to handleException so that logged errors name their source.
    ''' </summary>
    Private _class As String = "RUNWAYS"
    ''' <summary>
    ''' Index
    ''' </summary>
    Private rwyIdx As String
    ''' <summary>
    ''' Runway designator
    ''' </summary>
    Private rwyDir As String
    ''' <summary>
    ''' Intersection (if any)
    ''' </summary>
    Private intersect As String
    ''' <summary>
    ''' The distance and heading values are kept as cleaned text, not numbers, so callers convert
    ''' them if needed.
    ''' </summary>
    Private _LDA As String
    Private _TORA As String
    Private _ASDA As String
    Private _TODA As String
    Private _HDG As String
    ''' <summary>
    ''' Load and parse a runway parameters line into a runway
    ''' </summary>
    Public Sub New(rwyLine As String)
        Try
            'prossimo usa TAB invece di virgola per delimitare i parametri runway (in quanto il nome pista può contenere la virgola)!
            rwyIdx = Regex.Replace(rwyLine.Split(ControlChars.Tab)(0), "[^A-Za-z0-9\-/]", "")
            rwyDir = Regex.Replace(rwyLine.Split(ControlChars.Tab)(1), "[^A-Za-z0-9\-/]", "")
            intersect = Regex.Replace(rwyLine.Split(ControlChars.Tab)(2), "[^A-Za-z0-9\-/]", "")
            _LDA = Regex.Replace(rwyLine.Split(ControlChars.Tab)(3), "[^A-Za-z0-9\-/]", "")
            _TORA = Regex.Replace(rwyLine.Split(ControlChars.Tab)(4), "[^A-Za-z0-9\-/]", "")
            _ASDA = Regex.Replace(rwyLine.Split(ControlChars.Tab)(5), "[^A-Za-z0-9\-/]", "")
            _TODA = Regex.Replace(rwyLine.Split(ControlChars.Tab)(6), "[^A-Za-z0-9\-/]", "")
            _HDG = Regex.Replace(rwyLine.Split(ControlChars.Tab)(7), "[^A-Za-z0-9\-/]", "")
        Catch ex As Exception
            ' The raw line goes into the error context so the bad record can be found in the log.
            handleException(ex, _class, "New ( " & rwyLine & ")")
        End Try
    End Sub
    Public ReadOnly Property LDA
        Get
            Return _LDA
        End Get
    End Property
    Public ReadOnly Property TORA
        Get
            Return _TORA
        End Get
    End Property
    Public ReadOnly Property ASDA
        Get
            Return _ASDA
        End Get
    End Property
    Public ReadOnly Property TODA
        Get
            Return _TODA
        End Get
    End Property
    Public ReadOnly Property HDG
        Get
            Return _HDG
        End Get
    End Property
    Public ReadOnly Property RunwayId
        Get
            Return rwyIdx
        End Get
    End Property
    Public ReadOnly Property RunwayName
        Get
            Return rwyDir
        End Get
    End Property
    Public ReadOnly Property intersection
        Get
            Return intersect
        End Get
    End Property
End Class
End Namespace
