Namespace clsTENPO
    Public Class mclsTENPO
    End Class
End Namespace
Namespace clsTANTO
    Public Class mclsTANTO
    End Class
End Namespace
Namespace clsSYSTM
    Public Class mclsSYSTM
    End Class
End Namespace
Namespace clsSYOHN
    Public Class mclsSYOHN
    End Class
End Namespace
Namespace clsSNAME
    Public Class mclsSNAME
    End Class
End Namespace
Namespace clsSIIRE
    Public Class mclsSIIRE
    End Class
End Namespace
Namespace clsREGMF
    Public Class mclsREGMF
    End Class
End Namespace
Namespace clsMAKER
    Public Class mclsMAKER
    End Class
End Namespace
Namespace clsKMF
    Public Class mclsKMF
    End Class
End Namespace
Namespace clsHINBAN
    Public Class mclsHINBAN
    End Class
End Namespace
Namespace clsDBNRI
    Public Class mclsDBNRI
    End Class
End Namespace
Namespace clsCommDB
    Public Class mclsCommDB
    End Class
End Namespace
Namespace clsCLASS
    Public Class mclsCLASS
    End Class
End Namespace
Namespace clsBUNRI
    Public Class mclsBUNRI
    End Class
End Namespace
Namespace clsBUMON
    Public Class mclsBUMON
    End Class
End Namespace
Namespace cls共通
    Public Class mFrmPassWord
    End Class
End Namespace
Namespace cls画面
    Public Class mcls画面
    End Class
End Namespace
Namespace frmMASTER_GET
    Public Class mfrmMASTER_GET
    End Class
End Namespace
Namespace NnsTextBox
    Public Class NnsTextBox
    End Class
End Namespace
