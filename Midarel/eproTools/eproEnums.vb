Imports Midarel
Namespace Global.eproTools

End Namespace
