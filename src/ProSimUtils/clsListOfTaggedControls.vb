Option Compare Text

Namespace ProSimUtils
''' <summary>The list of tagged controls under a page, found by the same walk as frmConfig.LoadControlValues</summary>
Public Class clsListOfTaggedControls

    Private _list As New List(Of Control)

    Public Sub New(ByVal oControl As Control)
        AddTagged(oControl)
    End Sub

    Private Sub AddTagged(ByVal oControl As Control)
        For Each oc As Control In oControl.Controls
            If oc.Tag <> "" Then _list.Add(oc)
            If oc.HasChildren Then AddTagged(oc)
        Next
    End Sub

    Public Function getList() As List(Of Control)
        Return _list
    End Function

End Class
End Namespace
