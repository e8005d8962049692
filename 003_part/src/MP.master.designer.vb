Partial Public Class MP

    '''<summary>
    '''The master markup declares form1 and CPH; MP.master.vb declares their fields.
    '''</summary>
End Class
