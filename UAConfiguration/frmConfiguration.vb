<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmConfiguration
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The fields from here down are Friend WithEvents, so any code in the same assembly can read
    ''' them or swap in another control, and assigning one moves every Handles-clause event handler
    ''' for that field from the old control to the new one.
    ''' </summary>
    Friend WithEvents lblProxyName As System.Windows.Forms.Label
    Friend WithEvents lblProxyPassword As System.Windows.Forms.Label
    ''' <summary>
    ''' With AutoCheck on, checking this RadioButton clears any other AutoCheck radio button that
    ''' shares its parent container, while radio buttons in other containers stay as they are.
    ''' </summary>
    Friend WithEvents rdbProxy As System.Windows.Forms.RadioButton
    Friend WithEvents txtProxyName As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyLogin As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Text is a String, so the port has to be parsed before it can be used as a number: "8080"
    ''' gives 8080 through Integer.Parse, but an empty box makes Integer.Parse throw FormatException
    ''' and Integer.TryParse return False.
    ''' </summary>
    Friend WithEvents txtProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyLogin As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    ''' <summary>
    ''' If DropDownStyle lets the user type, Text can hold a value that matches no item, which
    ''' leaves SelectedIndex at -1 and SelectedItem as Nothing.
    ''' </summary>
    Friend WithEvents cboUpdateInterval As System.Windows.Forms.ComboBox
    Friend WithEvents grbIconISPColour As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' While no row is selected, SelectedIndex is -1 and SelectedItem is Nothing, so code that acts
    ''' on the selected entry must check for that case first.
    ''' </summary>
    Friend WithEvents lstUsageColourValue As System.Windows.Forms.ListBox
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    ''' <summary>
    ''' Setting Visible on a Panel shows or hides every control inside it at once, so a whole group
    ''' of settings can be switched as one unit.
    ''' </summary>
    Friend WithEvents pnlUpdateInterval As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents pnlUATrayIcon As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Checked is a Boolean. With ThreeState on, the indeterminate state still reports Checked as
    ''' True, so only CheckState tells the three states apart.
    ''' </summary>
    Friend WithEvents chkIconISPUsage As System.Windows.Forms.CheckBox
    Friend WithEvents chkIconNicGraph As System.Windows.Forms.CheckBox
    Friend WithEvents chkIconISPColour As System.Windows.Forms.CheckBox
    Friend WithEvents pnlUAWallpaper As System.Windows.Forms.Panel
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlDisplay As System.Windows.Forms.Panel
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkShowISPGraph As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowISPStats As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowNICStats As System.Windows.Forms.CheckBox
    Friend WithEvents btnApplyWallpaper As System.Windows.Forms.Button
    Friend WithEvents chkTopMost As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowNICGraph As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Both position boxes hold text: "120" and "-5" parse to 120 and -5, while a blank or
    ''' non-numeric entry makes Integer.Parse throw.
    ''' </summary>
    Friend WithEvents txtYPos As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtXPos As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkWallpaperWindowsStartup As System.Windows.Forms.CheckBox
    Friend WithEvents grbExportPath As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' System.IO.Directory.Exists returns False both for an empty string and for a folder that is
    ''' not there, so one check covers a blank box and a missing path.
    ''' </summary>
    Friend WithEvents txtExportPath As System.Windows.Forms.TextBox
    Friend WithEvents btnFolderDialog As System.Windows.Forms.Button
    Friend WithEvents chkExportUpload As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    ''' <summary>
    ''' As with the proxy password, this is a plain TextBox field. Its display behaviour comes from
    ''' the control's properties, not from this declaration.
    ''' </summary>
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    ''' <summary>
    ''' When the box is blank, Text returns an empty String rather than Nothing, so checking the
    ''' length is enough to tell that no username was entered.
    ''' </summary>
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents cboISP As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkWallpaperEnable As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents btnValidateIcon As System.Windows.Forms.Button
    Friend WithEvents pnlImageExport As System.Windows.Forms.Panel
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents grbExportImagePath As System.Windows.Forms.GroupBox
    Friend WithEvents btnSetImageExportPath As System.Windows.Forms.Button
    Friend WithEvents txtExportImagePath As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents chkExportHTML As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportImage As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportLocalHTMLPath As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents pnlAlerts As System.Windows.Forms.Panel
    Friend WithEvents grbAlerts As System.Windows.Forms.GroupBox
    Friend WithEvents grbEmail As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtMailServer As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Items.RemoveAt(SelectedIndex) with nothing selected passes -1 and throws
    ''' ArgumentOutOfRangeException. Removing an item can also move the selection, so read the index
    ''' before the removal.
    ''' </summary>
    Friend WithEvents lstAlert As System.Windows.Forms.ListBox
    Friend WithEvents btnDeleteAlert As System.Windows.Forms.Button
    Friend WithEvents btnEditAlert As System.Windows.Forms.Button
    Friend WithEvents btnAddAlert As System.Windows.Forms.Button
    Friend WithEvents btnSendTestEmail As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtMailTo As System.Windows.Forms.TextBox
    Friend WithEvents chkEnableAlerts As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAlertEmail As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlertDialog As System.Windows.Forms.CheckBox
    Friend WithEvents btnDefaultAlert As System.Windows.Forms.Button
    Friend WithEvents cboConnectionType As System.Windows.Forms.ComboBox
    Friend WithEvents lblConnectionType As System.Windows.Forms.Label
    Friend WithEvents txtServiceNo As System.Windows.Forms.TextBox
    Friend WithEvents lblServiceNo As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting Enabled to False on a GroupBox greys out every control inside it, including both
    ''' command text boxes, without changing each one separately.
    ''' </summary>
    Friend WithEvents grbUnixCommand As System.Windows.Forms.GroupBox
    Friend WithEvents txtWallpaperUnixCommand As System.Windows.Forms.TextBox
    Friend WithEvents txtWallpaperUnixCommandArgs As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cboWDM As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents pnlISPPlan As System.Windows.Forms.Panel
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents grbOffpeak As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    ''' <summary>
    ''' The limit arrives as text: "50" parses to 50 with Integer.Parse, but "50.5" makes it throw,
    ''' while Decimal.Parse accepts "50.5".
    ''' </summary>
    Friend WithEvents txtOffpeakLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    ''' <summary>
    ''' The start and end hours are two separate strings, each parsed on its own. A blank in either
    ''' box fails that parse even when the other box holds a valid number such as "7".
    ''' </summary>
    Friend WithEvents txtOffpeakStartHour As System.Windows.Forms.TextBox
    Friend WithEvents txtOffpeakEndHour As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents cboOffpeakReached As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents grbCharges As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Decimal.Parse follows the current culture. "1.5" reads as 1.5 where the decimal separator is
    ''' a period, but where it is a comma the same text can fail or come out as a different number.
    ''' </summary>
    Friend WithEvents txtExcessRate As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents cboPeakReached As System.Windows.Forms.ComboBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtExcessMaxCharge As System.Windows.Forms.TextBox
    Friend WithEvents lblExcessMaxCharge As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtPeakLimit As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These combo boxes report the choice through SelectedIndex, which counts from zero: the first
    ''' entry reads 0, the second 1, and -1 means nothing is chosen.
    ''' </summary>
    Friend WithEvents cboPeakUnlimited As System.Windows.Forms.ComboBox
    Friend WithEvents cboOffpeakUnlimited As System.Windows.Forms.ComboBox
    Friend WithEvents cboOffpeakAvailable As System.Windows.Forms.ComboBox
    Friend WithEvents cboOffpeakAvailableAfterPeakReached As System.Windows.Forms.ComboBox
    Friend WithEvents cboOffpeakWeekendsUnlimited As System.Windows.Forms.ComboBox
    Friend WithEvents cboExcessApplicable As System.Windows.Forms.ComboBox
    Friend WithEvents cboWAIXAvailable As System.Windows.Forms.ComboBox
    Friend WithEvents cboUploadCounted As System.Windows.Forms.ComboBox
    Friend WithEvents cboOffpeakTimeZone As System.Windows.Forms.ComboBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents cboUploadAvailable As System.Windows.Forms.ComboBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents GroupBox25 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' SelectedIndex counts from 0 whatever the entries say, so it can differ from the chosen
    ''' entry's text. SelectedItem or Text returns the entry itself.
    ''' </summary>
    Friend WithEvents cboRolloverDay As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox26 As System.Windows.Forms.GroupBox
    Friend WithEvents lblRolloverDay As System.Windows.Forms.Label
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlVistaGadget As System.Windows.Forms.Panel
    Friend WithEvents GroupBox27 As System.Windows.Forms.GroupBox
    Friend WithEvents chkEnableVistaGadget As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A CheckBox starts unchecked by default, so Checked stays False here unless the designer or
    ''' code sets it.
    ''' </summary>
    Friend WithEvents chkSendStats As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' This is Nothing until assigned, and the same rule about reading it before assignment
    ''' applies.
    ''' </summary>
    Private ISPReturnData As UA.ISPReturnData
    ''' <summary>
    ''' Integer fields start at 0, so ImageWidth and ImageHeight are both 0 until set. Any size
    ''' built from them before that point is empty.
    ''' </summary>
    Private ImageWidth As Integer
    ''' <summary>
    ''' Unlike the Friend controls above, this field is Private, so only code inside
    ''' frmConfiguration can read or change it.
    ''' </summary>
    Private ImageHeight As Integer

End Class
