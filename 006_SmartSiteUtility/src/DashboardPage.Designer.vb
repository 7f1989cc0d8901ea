<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DashboardPage
	Inherits HiLibForm.FormWithListCtrl


	Friend WithEvents statusStrip1 As System.Windows.Forms.StatusStrip
	Friend WithEvents btClose As System.Windows.Forms.Button
	Friend WithEvents btHelp As System.Windows.Forms.Button
	Friend WithEvents btMode As System.Windows.Forms.Button
	Friend WithEvents lbgroupname As System.Windows.Forms.Label
    Friend WithEvents labelMode As System.Windows.Forms.Label
End Class
