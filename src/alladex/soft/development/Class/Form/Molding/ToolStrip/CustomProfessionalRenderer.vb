' Supplies a ProfessionalColorTable whose ToolStrip gradient runs from WhiteSmoke through
' LightGray to Gray. Despite its name, the class is a color table that a
' ToolStripProfessionalRenderer can take, not a renderer itself.
Option Strict Off

Imports System.Windows.Forms

Namespace alladex.soft.development.Class.Form.Molding.ToolStrip
    ''' <summary>
    ''' Only the three ToolStrip gradient colors are overridden, and every other color comes from
    ''' the base table.
    ''' </summary>
    Public Class CustomProfessionalRenderer
        Inherits ProfessionalColorTable

        '''<summary>
        '''ToolStrip エディタが塗りつぶされるグラデーションの始まりを表す色を取得します。
        '''</summary>
        Public Overrides ReadOnly Property ToolStripGradientBegin() As System.Drawing.Color
            Get
                Return Color.WhiteSmoke
            End Get
        End Property

        '''<summary>
        '''ToolStrip エディタが塗りつぶされるグラデーションの中央を表す色を取得します。
        '''</summary>
        Public Overrides ReadOnly Property ToolStripGradientMiddle() As System.Drawing.Color
            Get
                Return Color.LightGray
            End Get
        End Property

        '''<summary>
        '''ToolStrip エディタが塗りつぶされるグラデーションの終わりを表す色を取得します。
        '''</summary>
        Public Overrides ReadOnly Property ToolStripGradientEnd() As System.Drawing.Color
            Get
                Return Color.Gray
            End Get
        End Property

    End Class

End Namespace
