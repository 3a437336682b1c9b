''' <summary>Configuration of the Integrador service; Form1 declares a field of this type but opens no such screen.</summary>
Public Class FrmConfigIntegrador100C
    Inherits System.Windows.Forms.Form
End Class
