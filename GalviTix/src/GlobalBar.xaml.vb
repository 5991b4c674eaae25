Imports System.Windows.Controls
Imports DocuProPlugin
Imports Microsoft.Windows
Imports Microsoft.Windows.Controls

Partial Public Class GlobalBar
    Inherits System.Windows.Controls.UserControl


    Public Event PropertyChanged(ByVal propertyKey As String, ByVal value As String)
    Public Event UpdatePluginsRequested()

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' This fires before the edit is committed to the binding, so the new text is read from the
    ''' editing TextBox.
    ''' </summary>
    Private Sub PropGrid_CellEditEnding(ByVal sender As Object, ByVal e As Microsoft.Windows.Controls.DataGridCellEditEndingEventArgs) Handles PropGrid.CellEditEnding
        Dim value As String = String.Empty
        ' A cancelled edit sends nothing to the host.
        If e.EditAction <> Microsoft.Windows.Controls.DataGridEditAction.Commit Then Return
        Dim curProp As PluginProperty = DirectCast(e.Row.DataContext, PluginProperty)
        ' If reading the edited text or storing it fails, the error is shown.
        Try
            value = CStr(e.EditingElement.GetValue(System.Windows.Controls.TextBox.TextProperty))

            RaiseEvent PropertyChanged(curProp.Key, value)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnUpdatePlugins_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnUpdatePlugins.Click
        RaiseEvent UpdatePluginsRequested()
    End Sub

End Class
