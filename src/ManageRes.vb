' The program's button and background images. The art is missing, so each one is a blank
' bitmap of the size its name gives (the tiles and the start-up picture take the size of
' what shows them).
Namespace My.Resources
    Friend Module ManageRes
        ''' <summary>
        ''' Each property is a module-level read-only auto-property, so its Bitmap is created once
        ''' and the same instance goes to every caller. Disposing it in one place would affect every
        ''' other user.
        ''' </summary>
        Friend ReadOnly Property BGTile_Stripe As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property BlueStripeTile As Bitmap = New Bitmap(16, 16)
        ''' <summary>
        ''' The start-up picture's size is fixed here at 446 by 260, separate from any of the tile
        ''' or button sizes.
        ''' </summary>
        Friend ReadOnly Property ManagementMakerStartup As Bitmap = New Bitmap(446, 260)
        Friend ReadOnly Property register_green As Bitmap = New Bitmap(63, 39)
        ''' <summary>
        ''' A leading underscore is needed because a Visual Basic identifier cannot begin with a
        ''' digit. The numbers that follow are the width and height used below, for example 55 by
        ''' 20.
        ''' </summary>
        Friend ReadOnly Property _55X20_add As Bitmap = New Bitmap(55, 20)
        Friend ReadOnly Property _55X20_modify As Bitmap = New Bitmap(55, 20)
        Friend ReadOnly Property _63X39_add_clients As Bitmap = New Bitmap(63, 39)
        Friend ReadOnly Property _63X39_cancel As Bitmap = New Bitmap(63, 39)
        Friend ReadOnly Property _63X39_help As Bitmap = New Bitmap(63, 39)
        Friend ReadOnly Property _63X39_multiple_staff As Bitmap = New Bitmap(63, 39)
        Friend ReadOnly Property _63X39_ok As Bitmap = New Bitmap(63, 39)
        Friend ReadOnly Property _63X39_password_reminder As Bitmap = New Bitmap(63, 39)
        Friend ReadOnly Property _63X39_remove_clients As Bitmap = New Bitmap(63, 39)
        Friend ReadOnly Property _65X39_view_description As Bitmap = New Bitmap(65, 39)
        Friend ReadOnly Property _70X32_add As Bitmap = New Bitmap(70, 32)
        Friend ReadOnly Property _70X32_edit As Bitmap = New Bitmap(70, 32)
        Friend ReadOnly Property _70X32_remove As Bitmap = New Bitmap(70, 32)
        Friend ReadOnly Property _82X39_add_recurrence As Bitmap = New Bitmap(82, 39)
        Friend ReadOnly Property _82X39_edit_recurrence As Bitmap = New Bitmap(82, 39)
        Friend ReadOnly Property _82X39_remove_recurrence As Bitmap = New Bitmap(82, 39)
        ''' <summary>
        ''' The singular and plural invoice buttons get separate bitmaps of the same 95 by 30 size,
        ''' so each can be replaced on its own.
        ''' </summary>
        Friend ReadOnly Property _95X30_generate_invoice As Bitmap = New Bitmap(95, 30)
        Friend ReadOnly Property _95X30_generate_invoices As Bitmap = New Bitmap(95, 30)
        Friend ReadOnly Property _95X30_generateandprint_invoice As Bitmap = New Bitmap(95, 30)
        Friend ReadOnly Property _95X30_generateandprint_invoices As Bitmap = New Bitmap(95, 30)
        Friend ReadOnly Property _95X35_exit As Bitmap = New Bitmap(95, 35)
        Friend ReadOnly Property _95X35_login As Bitmap = New Bitmap(95, 35)
    End Module
End Namespace
