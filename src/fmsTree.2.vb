Partial Public Class fmsTree
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC

End Class
