Option Strict On
Option Explicit On


Namespace My.Resources

    ''' <summary>
    ''' The program's images, embedded from Resources\*.png (blank placeholders) under the names
    ''' M4.Resources.&lt;name&gt;.png.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Friend ReadOnly Property ErrorCircle() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("ErrorCircle")
            End Get
        End Property

        Friend ReadOnly Property hercPointer() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("hercPointer")
            End Get
        End Property

        Friend ReadOnly Property hercZoomInIcon() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("hercZoomInIcon")
            End Get
        End Property

        Friend ReadOnly Property hercZoomOutIcon() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("hercZoomOutIcon")
            End Get
        End Property

        ''' <summary>
        ''' A copy, so the bitmap does not depend on the resource stream, which is closed here.
        ''' </summary>
        Private Function GetImage(ByVal name As String) As Global.System.Drawing.Bitmap
            Using s As Global.System.IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream("M4.Resources." & name & ".png")
                Using b As New Global.System.Drawing.Bitmap(s)
                    Return New Global.System.Drawing.Bitmap(b)
                End Using
            End Using
        End Function

    End Module
End Namespace
