Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Control
Imports System.Windows.Controls.Primitives
Imports Microsoft.Windows
Imports System


Partial Public Class PluginDetails
    Public Event ActionClicked(ByVal pluginKey As String, ByVal actionKey As String)
    Public Event PropertyChanged(ByVal propertyKey As String, ByVal value As String)
    Public Event StartPluginRequested(ByVal pluginKey As String)
    Public Event StopPluginRequested(ByVal pluginKey As String)

    Private Sub OnActionButtonClick(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' The DataContext is expected to be a DocuProPlugin.Plugin, and each action button's Tag
        ' holds the action key. Any exception here is swallowed, and the click then does nothing.
        Dim plugin As DocuProPlugin.Plugin = Me.DataContext
        Dim tag As String = String.Empty

        Try
            tag = CType(sender, Button).Tag
            RaiseEvent ActionClicked(plugin.Key, tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PropGrid_CellEditEnding(ByVal sender As Object, ByVal e As Microsoft.Windows.Controls.DataGridCellEditEndingEventArgs) Handles PropGrid.CellEditEnding
        Dim value As String = String.Empty
        ' The row's DataContext is a DocuProPlugin.PluginProperty. The new value is read as the
        ' editing element's TextBox.Text. Exceptions are dropped so that the edit still ends.
        Dim [property] As DocuProPlugin.PluginProperty = e.Row.DataContext

        Try
            value = e.EditingElement.GetValue(TextBox.TextProperty)
            RaiseEvent PropertyChanged([property].Key, value)
        Catch ex As Exception
            'precede from ending due to empty value.
        End Try

    End Sub

    Private Sub btnToggleRunState_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnToggleRunState.Click
        Dim plugin As DocuProPlugin.Plugin = DirectCast(Me.DataContext(),DocuProPlugin.Plugin)

        ' The status must equal "Running" exactly. Any other value, such as "running" or
        ' "Stopped", is treated as stopped and requests a start.
        If plugin.Status = "Running" Then
            RaiseEvent StopPluginRequested(plugin.Key)
        Else
            RaiseEvent StartPluginRequested(plugin.Key)
        End If

    End Sub


    Private Sub PluginDetails_DataContextChanged(ByVal sender As Object, ByVal e As System.Windows.DependencyPropertyChangedEventArgs) Handles Me.DataContextChanged
        Try
            ' A context that is not a Plugin throws here and is caught. When the context is
            ' Nothing, the labels keep their old text.
            Dim plugin As DocuProPlugin.Plugin = DirectCast(e.NewValue(),DocuProPlugin.Plugin)

            If plugin IsNot Nothing Then
                ' The label and button text are set only when the DataContext changes. A status
                ' change on the same object does not update them.
                lblStatus.Content = plugin.Name & " is " & plugin.Status

                If plugin.Status = "Running" Then
                    btnToggleRunState.Content = "Stop"
                Else
                    btnToggleRunState.Content = "Start"
                End If


            End If

        Catch ex As Exception
        End Try
    End Sub
End Class
