' Stand-in for ArcGIS Engine (ESRI.ArcGIS.DataSourcesGDB): opening a personal geodatabase gives the
' in-memory workspace held under that path.
Imports ESRI.ArcGIS.Geodatabase

Namespace ESRI.ArcGIS.DataSourcesGDB
    Public Class AccessWorkspaceFactory
        Implements IWorkspaceFactory

        Public Function OpenFromFile(fileName As String, hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
            Return Workspace.Open(fileName)
        End Function
    End Class

    Public Class AccessWorkspaceFactoryClass
        Inherits AccessWorkspaceFactory
    End Class
End Namespace
