Namespace My.Resources
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Friend ReadOnly Property ResourceManager As New Global.System.Resources.ResourceManager("RKVConfigurator.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property CloudUser As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CloudUser"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
