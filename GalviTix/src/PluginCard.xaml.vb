Partial Public Class PluginCard
End Class
