''' <summary>
''' Stores one set of settings as separate read/write properties over private fields: a table name
''' with its key and description field names, two table/field pairs (the FK pair and the FKReg
''' pair), a Where string and a MaxLenght. No property checks its value or changes another, so
''' callers can set them in any order. ToString hands back the Descricao value.
''' </summary>
Public Class C_CombosTabAux

    ''' <summary>
    ''' Each String field starts as Nothing and stays that way until its property is set. Where is
    ''' stored exactly as given, with no checks.
    ''' </summary>
    Dim mVarTabela, mVarDescricao, mVarCampoChave, mVarCampoDesc, mVarCampoFK, mVarTabelaFK, mVarWhere As String
    ''' <summary>
    ''' Starts at 0. As a Short it can only hold values from -32768 to 32767.
    ''' </summary>
    Dim mVarMaxLenght As Short
    Dim mVarCampoFKReg, mVarTabelaFKReg As String

#Region " Propriedades "

    Property Tabela() As String
        Get
            Return mVarTabela
        End Get
        Set(ByVal Valor As String)
            mVarTabela = Valor
        End Set
    End Property
    Property Descricao() As String
        Get
            Return mVarDescricao
        End Get
        Set(ByVal Valor As String)
            mVarDescricao = Valor
        End Set
    End Property

    Property CampoChave() As String
        Get
            Return mVarCampoChave
        End Get
        Set(ByVal Valor As String)
            mVarCampoChave = Valor
        End Set
    End Property

    Property CampoDesc() As String
        Get
            Return mVarCampoDesc
        End Get
        Set(ByVal Valor As String)
            mVarCampoDesc = Valor
        End Set
    End Property

    Property CampoFK() As String
        Get
            Return mVarCampoFK
        End Get
        Set(ByVal Valor As String)
            mVarCampoFK = Valor
        End Set
    End Property

    Property TabelaFK() As String
        Get
            Return mVarTabelaFK
        End Get
        Set(ByVal Valor As String)
            mVarTabelaFK = Valor
        End Set
    End Property

    Property CampoFKReg() As String
        Get
            Return mVarCampoFKReg
        End Get
        Set(ByVal Valor As String)
            mVarCampoFKReg = Valor
        End Set
    End Property

    Property TabelaFKReg() As String
        Get
            Return mVarTabelaFKReg
        End Get
        Set(ByVal Valor As String)
            mVarTabelaFKReg = Valor
        End Set
    End Property

    Property MaxLenght() As Short
        Get
            Return mVarMaxLenght
        End Get
        Set(ByVal Valor As Short)
            mVarMaxLenght = Valor
        End Set
    End Property
    Property [Where]() As String
        Get
            Return mVarWhere
        End Get
        Set(ByVal Value As String)
            mVarWhere = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns Descricao unchanged, so an instance whose Descricao was never set returns Nothing
    ''' instead of the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mVarDescricao
    End Function

End Class
