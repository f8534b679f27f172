Option Explicit On

''' <summary>
''' 起動・初期処理
''' </summary>
Public Module modSub

    ''' <summary>
    ''' 共通設定を読み、DB へ接続し、共通オブジェクトを作る
    ''' </summary>
    Public Function fncStartMain() As Boolean
        '共通開始（共通設定ファイル読込・DB接続）
        If Not gobjCommDB.psb共通開始(gstrPGMID) Then Return False

        ' Every numeric setting goes through fncCheck_CInt or fncCheck_CLng, so a blank or
        ' non-numeric entry becomes 0 instead of throwing.
        With gobjCommDB.Xml初期設定
            ' The company code is later used as the KAISYA filter on every master query.
            gintIni会社 = fncCheck_CInt(.Xml会社)
            gintIni店舗 = fncCheck_CInt(.Xml店舗)
            gintIni端末 = fncCheck_CInt(.Xml端末)
            glngIni担当者 = fncCheck_CLng(.Xml担当者)
            gintIni担当Level = fncCheck_CInt(.Xml担当Level)
            ' An empty setting replaces the 99999 default with 0.
            gintIni処理店舗 = fncCheck_CInt(.Xml処理店舗)
            gstrIniCSV_WRITE_PATHLast = .XmlCSV_WRITE_PATHLast & ""
            gintPrintMode = fncCheck_CInt(.XmlPrintMode)
        End With

        'マスタ・伝票オブジェクト
        Dim cnnMate As Oracle.DataAccess.Client.OracleConnection = gobjCommDB.mcnnMate
        ' The slip object is created here because it needs the connection that psb共通開始 opened.
        gobjURTZ = New clsURTZ.ClsURTZ(cnnMate)
        ' The slip object needs the company and terminal before use, so they are set right after
        ' it is created.
        gobjURTZ.mintKaisya = gintIni会社
        gobjURTZ.mintTNMTNO = gintIni端末
        gobjJYTZM = New clsJYTZM.ClsJYTZM(cnnMate)
        gobjSYOHN = New clsSYOHN.mclsSYOHN(cnnMate)
        gobjBumon = New clsBUMON.mclsBUMON(cnnMate)
        gobjTaxmf = New clsTAXMF.mclsTAXMF(cnnMate)
        gobjSyRitu = New clsSYRITU.mclsSYRITU(cnnMate)
        gobjKmf = New clsKMF.mclsKMF(cnnMate)
        gobjKmfSub = New clsKMFSUB.mclsKMFSUB(cnnMate)
        gobjSystem = New clsSYSTM.mclsSYSTM(cnnMate)
        gobjTanto = New clsTANTO.mclsTANTO(cnnMate)
        gobjSETMF = New clsSETMF.mclsSETMF(cnnMate)
        gobjSyCata = New clsSYCATA.mclsSYCATA(cnnMate)
        gobj共通JAN = New cls共通JAN.mcls共通JAN(cnnMate)
        gobjSName = New clsSNAME.mclsSNAME(cnnMate)
        ' The password and search forms are created once here and reused.
        gobjPassWord = New FrmPassWard.mfrmPassWord
        gFrmMs_Get = New FrmMs_Get.mFrmMs_Get
        '検索・パスワード画面の接続
        FrmMs_Get.mFrmMs_Get.mcnnDefault = cnnMate
        ' These are shared fields set on the types, not on instances, so forms opened later take
        ' this connection and company.
        FrmSyCata_Get.mfrmSyCata_Get.mcnnDefault = cnnMate
        FrmSyCata_Get.mfrmSyCata_Get.mintDefaultKaisya = gintIni会社
        ' The password form type gets the same connection and company.
        FrmPassWard.frmPassW.mcnnDefault = cnnMate
        FrmPassWard.frmPassW.mintDefaultKaisya = gintIni会社
        ' Must succeed before fncInitDB, which uses gobjSystem created above.
        Return True
    End Function

    ''' <summary>
    ''' 画面で使うシステム設定を読む。"" か エラーメッセージを返す
    ''' </summary>
    Public Function fncInitDB() As String
        'システムマスタ
        gobjSystem.mintKaisya = gintIni会社
        ' The company must be set on gobjSystem first, and fncSystem_get must return True before
        ' mudtSYSTM is read.
        If Not gobjSystem.fncSystem_get() Then Return "システムマスタが登録されていません"
        ' Only the first row of the system master is used.
        With gobjSystem.mudtSYSTM(0)
            gint端数処理 = .mintHASU
            gintRound売価 = .mintROUND_URI
            gintRound原価 = .mintROUND_GEN
            gint値引端数処理 = .mintNEBIKI_HASU
            gdec原価率初期値 = .mdecGENKARITU
            gint原価率計算に振替を加味する = .mintFURIKAE
            gintMaxGYO = .mintMAXGYO
            gintSyohnTenpoLock = .mintTENPO_LOCK
            gintKYAKU_Lable_CD = .mintKYAKU_LABEL_CD
            gintJAN_Head = .mintJAN_HEAD
            ' The flags become True only when the stored value is exactly 1. Any other value gives
            ' False.
            gblnKMF売掛残 = (.mintKMF_URIZAN = 1)
            gblnKMFSUB = (.mintKMFSUB = 1)
            gintIni伝票変更Pass = .mintHENKO_PASS
            gintIni伝票削除Pass = .mintSAKUJO_PASS
            gblnIni実行chk = (.mintJIKKO_CHK = 1)
            gblnUpdateHedda = (.mintUPDATE_HEDDA = 1)
        End With
        ' An empty string means success. Any other value is the message to show.
        Return ""
    End Function

End Module
