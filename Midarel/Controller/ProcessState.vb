Namespace Controller

    ''' <summary>
    ''' 処理状態
    ''' </summary>
    Public Enum ProcessState
        ''' <summary>実行中</summary>
        Running
        ''' <summary>成功</summary>
        Succeeded
        ''' <summary>失敗</summary>
        Failed
    End Enum

End Namespace
