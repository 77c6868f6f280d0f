' 001 的共用檔以 BrilaVex 根命名空間取用主視窗與圖片（Global.BrilaVex.My.Resources…、BrilaVex.CTTrading）；
' FenvoDex 的根命名空間是 FenvoDex，這裡把這些名稱轉給 FenvoDex 的同名成員。
Namespace Global.BrilaVex
    ''' <summary>
    ''' This lets shared code written against BrilaVex.CTTrading compile in FenvoDex unchanged and
    ''' reach the same FenvoDex window.
    ''' </summary>
    Friend Module BrilaVexForms
        Friend ReadOnly Property CTTrading() As Global.FenvoDex.CTTrading
            Get
                ' My.Forms creates the default instance on first access and keeps returning that
                ' instance until it is disposed.
                Return Global.FenvoDex.My.MyProject.Forms.CTTrading
            End Get
        End Property
    End Module
End Namespace

Namespace Global.BrilaVex.My.Resources
    ''' <summary>
    ''' Each property returns the FenvoDex resource of the same name, so each listed name must also
    ''' exist in FenvoDex's resources for the build to succeed.
    ''' </summary>
    Friend Module Resources
        Friend ReadOnly Property delete_bin_fill_y() As System.Drawing.Bitmap
            Get
                Return Global.FenvoDex.My.Resources.delete_bin_fill_y
            End Get
        End Property
        Friend ReadOnly Property error_warning_line_24_g() As System.Drawing.Bitmap
            Get
                Return Global.FenvoDex.My.Resources.error_warning_line_24_g
            End Get
        End Property
        ''' <summary>
        ''' Code that looks up Global.BrilaVex.My.Resources gets the image from FenvoDex's
        ''' resources.
        ''' </summary>
        Friend ReadOnly Property notification_2_line() As System.Drawing.Bitmap
            Get
                Return Global.FenvoDex.My.Resources.notification_2_line
            End Get
        End Property
        Friend ReadOnly Property refresh_line3() As System.Drawing.Bitmap
            Get
                Return Global.FenvoDex.My.Resources.refresh_line3
            End Get
        End Property
        Friend ReadOnly Property refresh_line() As System.Drawing.Bitmap
            Get
                Return Global.FenvoDex.My.Resources.refresh_line
            End Get
        End Property
        Friend ReadOnly Property checkbox_circle_fill_y() As System.Drawing.Bitmap
            Get
                Return Global.FenvoDex.My.Resources.checkbox_circle_fill_y
            End Get
        End Property
        Friend ReadOnly Property checkbox_blank_line() As System.Drawing.Bitmap
            Get
                Return Global.FenvoDex.My.Resources.checkbox_blank_line
            End Get
        End Property
        Friend ReadOnly Property file_text_line_gg() As System.Drawing.Bitmap
            Get
                Return Global.FenvoDex.My.Resources.file_text_line_gg
            End Get
        End Property
        ''' <summary>
        ''' Any other image that shared code reads this way needs its own forwarding property here.
        ''' </summary>
        Friend ReadOnly Property toggle_line_g() As System.Drawing.Bitmap
            Get
                Return Global.FenvoDex.My.Resources.toggle_line_g
            End Get
        End Property
    End Module
End Namespace
