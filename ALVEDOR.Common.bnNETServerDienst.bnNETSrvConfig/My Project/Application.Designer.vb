Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        ' Under Mono, text drawn without compatible text rendering leaves bordered labels and low grid
        ' rows blank.
        Protected Overrides Function OnInitialize(ByVal commandLineArgs As Global.System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
            Global.System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(True)
            Return MyBase.OnInitialize(commandLineArgs)
        End Function

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ALVEDOR.Common.bnNETServerDienst.bnNETSrvConfig.frmServerKonfigurator
        End Sub

    End Class

End Namespace
