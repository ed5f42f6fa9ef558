Option Compare Text
Imports Autodesk.AutoCAD.ApplicationServices

''' <summary>
''' AutoCAD のシステム変数の読み書き
''' </summary>
Public Class SysVar

    ''' <summary>
    ''' Indexed by variable name; CInt converts the Object from GetSystemVariable, so a fractional
    ''' value is rounded to even (2.5 gives 2) and a non-numeric one throws InvalidCastException.
    ''' </summary>
    Public Shared Property SysVarInteger(ByVal VarName As String) As Integer
        Get
            Return CInt(Application.GetSystemVariable(VarName))
        End Get
        Set(ByVal value As Integer)
            Application.SetSystemVariable(VarName, value)
        End Set
    End Property

    ''' <summary>
    ''' CDbl also reads integer-valued variables, so an Integer 1 comes back as 1.0.
    ''' </summary>
    Public Shared Property SysVarDouble(ByVal VarName As String) As Double
        Get
            Return CDbl(Application.GetSystemVariable(VarName))
        End Get
        Set(ByVal value As Double)
            Application.SetSystemVariable(VarName, value)
        End Set
    End Property

    Public Shared Property SysVarString(ByVal VarName As String) As String
        Get
            Return CStr(Application.GetSystemVariable(VarName))
        End Get
        Set(ByVal value As String)
            Application.SetSystemVariable(VarName, value)
        End Set
    End Property

End Class
