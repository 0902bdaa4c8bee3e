Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dim makes this field Private. WithEvents lets this form use Handles CalSync.&lt;event&gt;.
    ''' Those handlers attach only once an instance is assigned, and assigning Nothing or a new
    ''' instance detaches them from the old one.
    ''' </summary>
    Dim WithEvents CalSync As CCalSync

    ''' <summary>
    ''' Unlike the other controls, this one is Public, so code outside the assembly can reach it.
    ''' Narrowing it to Friend would break any such caller.
    ''' </summary>
    Public WithEvents PBSavePath As System.Windows.Forms.Button

End Class
