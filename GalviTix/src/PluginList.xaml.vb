''' <summary>
''' Passes each selection change in MyList on to listeners as SelectedItemChanged, carrying the
''' newly selected item.
''' </summary>
Public Class PluginList

    Public Event SelectedItemChanged(ByVal plugin As DocuProPlugin.Plugin)

    Private Sub MyList_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles MyList.SelectionChanged
        RaiseEvent SelectedItemChanged(MyList.SelectedItem)
    End Sub
End Class
