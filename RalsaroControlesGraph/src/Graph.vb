Public Module Graph
  Friend Const PREFERENCE_VP_TREF As String = "vp_tref"
  Friend Const PREFERENCE_VP_Z As String = "vp_z"


#Region "Init"
  ''' <summary>
  ''' Only forwards code_logiciel to Ralsaro.Sys.Preference.Init; nothing else is set up here.
  ''' </summary>
  Public Sub Init(ByVal code_logiciel As String)
    Ralsaro.Sys.Preference.Init(code_logiciel)
  End Sub
#End Region
End Module
