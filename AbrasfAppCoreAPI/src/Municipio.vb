''' <summary>
''' Lists 25 members with implicit values 0 to 24 in declaration order. Inserting one anywhere but
''' the end renumbers every later member.
''' </summary>
Public Enum Municipio

    AltaFloresta
    Anapolis
    Andradina
    AparecidaDeGoiania
    Bonito
    CampoGrande
    Cascavel
    CruzAlta
    Cuiaba
    Dourados
    Eldorado
    Lorena
    Navirai
    NovaOlimpia
    PresidenteVenceslau
    SaoVicente
    Serrana
    Sidrolandia
    Teresina
    TresCoracoes
    VarzeaGrande
    Vilhena
    Xanxere
    Homologacao
    HomologacaoDSF

End Enum
