Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fields declared WithEvents let any part of this partial class bind to control events with
    ''' Handles clauses. Assigning another control to a field moves those handlers to the new
    ''' control, and assigning Nothing detaches them.
    ''' </summary>
    Public WithEvents EnHelp As System.Windows.Forms.TextBox
    Public WithEvents LHelp As System.Windows.Forms.Label
    Public WithEvents EnPic As System.Windows.Forms.TextBox
    Public WithEvents LPic As System.Windows.Forms.Label
    Public WithEvents EnDB As System.Windows.Forms.TextBox
    Public WithEvents LDB As System.Windows.Forms.Label
    Public WithEvents Label106 As System.Windows.Forms.Label
    Public WithEvents LNoLogo As System.Windows.Forms.Label
    ''' <summary>
    ''' These buttons are Public, so code outside this assembly can reach them. Making them Friend
    ''' would break any such reference.
    ''' </summary>
    Public WithEvents PBAdminDeleteItems As System.Windows.Forms.Button
    Public WithEvents PBAdminDeleteStaff As System.Windows.Forms.Button
    Public WithEvents PBAdminDeleteSchedule As System.Windows.Forms.Button
    Public WithEvents PBAdminDeleteClients As System.Windows.Forms.Button
    Public WithEvents PBAdminDeleteInvoices As System.Windows.Forms.Button
    Public WithEvents PBLinkPrograms As System.Windows.Forms.Button
End Class
