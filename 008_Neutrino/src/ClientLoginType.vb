''' <summary>
''' ClientLoginResponse.ClientType as the terminal reads it. The numbers follow
''' GalneVex.mdlAdmin.eClientType where a kind is in both (5 dealer, 8 pro dealer, 15 super user);
''' the other enums below name the same numbers as the forms that use them spell them.
''' </summary>
Public Enum ClientLoginType As Integer
    Client = 1
    DemoClient = 3
    Proprietary = 5
    CTCL = 8
    SuperUser = 15
    Branch = 16
    SubBroker = 17
    BOD = 18
    BODSquare = 19
    BasicReturns = 20
End Enum

Public Enum eClientType As Integer
    cf = ClientLoginType.Client
    Client = ClientLoginType.Client
    eCT_TRD = ClientLoginType.Client
    Dealer = ClientLoginType.Proprietary
    eCT_RES = ClientLoginType.Proprietary
    eCT_Structured = ClientLoginType.Proprietary
    eCT_ARBOperator = ClientLoginType.Proprietary
    TM = ClientLoginType.CTCL
    eCT_MKR_REPORT = ClientLoginType.Branch
    eBrokerType = ClientLoginType.SuperUser
    BrokerLevel = ClientLoginType.SuperUser
End Enum

Public Enum eClientTypes As Integer
    eCT_DISCIPLE = 21
    eCT_SENSI_TRG = 22
    eCT_SRAPL = 23
    ESCLuser = ClientLoginType.BOD
End Enum

Public Enum enumClientTypes As Integer
    emuRetail = ClientLoginType.Client
    emuRetailChild = ClientLoginType.DemoClient
    emuProfessional = ClientLoginType.CTCL
    emuProprietary = ClientLoginType.Proprietary
End Enum

Public Enum CLIENT_TYPE As Integer
    DEALING = ClientLoginType.Proprietary
    DART = ClientLoginType.CTCL
    BRANCH = ClientLoginType.Branch
    AD = ClientLoginType.SubBroker
    HO = ClientLoginType.SuperUser
    ADMIN = ClientLoginType.SuperUser
End Enum

Public Enum ClientTypes As Integer
    Client = ClientLoginType.Client
    Dealer = ClientLoginType.Proprietary
    Proprietary = ClientLoginType.Proprietary
    Branch = ClientLoginType.Branch
    Branch_Dealer = ClientLoginType.Branch
    Sub_Broker = ClientLoginType.SubBroker
End Enum

Public Enum ClientType As Integer
    Dealer = ClientLoginType.Proprietary
    Broker = ClientLoginType.SuperUser
End Enum

Public Enum UserType As Integer
    CLIENT = ClientLoginType.Client
    DEALER = ClientLoginType.Proprietary
    DEALER_ADMIN = ClientLoginType.SuperUser
    BRANCH = ClientLoginType.Branch
    BRANCH_ADMIN = ClientLoginType.Branch
    SUB_BROKER = ClientLoginType.SubBroker
End Enum

Public Enum clsClientType As Integer
    DealersAccount = ClientLoginType.Proprietary
End Enum

''' <summary>A sub-broker's administrator: sees every confirmation of his sub-broking.</summary>
Public Enum BrokerTypes As Integer
    Sub_Broker_Admin = ClientLoginType.SubBroker
End Enum
