' Serializes data rows or a plain array into JSON text under a single "root" key, using Newtonsoft
' JObject and JArray. Both shared functions catch every exception, log it at FATAL through
' log.addlog, and return the literal string "ERROR" instead of throwing, so callers must check for
' that value.
Imports Newtonsoft.Json.Linq

Namespace ProSimUtils
Public Class clsJson


    Public Shared _module As String = "JSON"
    'Inserts a data collection data into a JSON object
    Public Shared Function datarow2JSON(dataRows As DataRow()) As String

        Try
            Dim myJson As New JObject, data As New JObject, j As JArray
            Dim cntr As Integer = 0, cntr2 As Integer = 0

            For Each row As DataRow In dataRows
                j = New JArray(row.ItemArray)
                ' Each row becomes an array keyed by its zero-based position, e.g. two rows give
                ' {"root":{"0":[...],"1":[...]}}.
                data(cntr.ToString) = j
                cntr = cntr + 1
            Next
            myJson("root") = data

            Return myJson.ToString

        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            Return "ERROR"
        End Try

    End Function
    'Inserts an array into a JSON object
    Public Shared Function array2JSON(values As Array) As String

        Try
            Dim myJson As New JObject
            Dim j As New JArray(values)
            myJson("root") = j

            Return myJson.ToString

        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            Return "ERROR"
        End Try

    End Function

End Class
End Namespace
