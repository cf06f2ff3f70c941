Imports Connection
Imports System.Resources

Friend Module Core
    Public GraphicResources As New ResourceManager("GraphicalInterface.Graphics", System.Reflection.Assembly.GetExecutingAssembly)

    Public myAIMConfig As ConfigurationClass
    <STAThread()> _
    Public Sub Main(ByVal Args As String())
        ' Settings are loaded before the main form is created.
        myAIMConfig = ConfigurationClass.LoadFromFile

        'Only got one form, so we really don't need this right now
        Dim MainForm As New MainForm
        ' Blocks until the main form closes, then Main returns.
        Application.Run(MainForm)
    End Sub

    Public RandomGenerator As New Random

    Public WithEvents MainSocket As New OscarSocket

End Module
