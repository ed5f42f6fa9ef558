Option Compare Text

''' <summary>
''' 注釈尺度
''' </summary>
Public Class Annotation

    ''' <summary>
    ''' 現在の注釈尺度の値（1:100 なら 0.01）
    ''' </summary>
    Public Shared ReadOnly Property CannoScaleValue() As Double
        Get
            Return SysVar.SysVarDouble("CANNOSCALEVALUE")
        End Get
    End Property

End Class
