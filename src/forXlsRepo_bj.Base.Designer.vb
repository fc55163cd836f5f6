Partial Class forXlsRepo_bj
    Inherits dllEvrerel_cj2.for_Mod1

End Class
