' Maps short message keys to the user-facing text shown by the rest of the program, in either
' English or Japanese. A public language flag picks the language. LoadResString appends a suffix
' to the key when Japanese is selected, then looks up the combined key in one fixed Select Case
' table. The table is held in code, not in resource files, so each message needs both an English
' case and a matching "_ja" case.
Imports System.Resources

Module Func
    Public frmRoot As Form
    ''' <summary>
    ''' Defaults to False, so Japanese text is returned until some caller sets this to True.
    ''' </summary>
    Public bEnglish As Boolean = False
    ''' <summary>
    ''' The key is taken ByVal, so reusing strRes as the result does not change the caller's
    ''' variable.
    ''' </summary>
    Public Function LoadResString(ByVal strRes As String) As String

        ' The suffix is added before the lookup, so every English key needs a twin case ending in
        ' "_ja". For example, "Updating" becomes "Updating_ja" when bEnglish is False.
        If bEnglish = False Then
            strRes = strRes & "_ja"
        End If

        Select Case strRes
            Case "BatteryLow"
                strRes = "Battery Level Low..." & vbCrLf & _
                         "Retry after charging..."
            Case "BatteryLow_ja"
                strRes = "バッテリー残量不足" & vbCrLf & _
                         "充電後、再度実施してください。"
            Case "ConnectedInfo"
                ' The {0} and {1} placeholders are returned as they are; this function does not
                ' fill them in.
                strRes = "Connected..." & vbCrLf & _
                         "AP : {0}" & vbCrLf & _
                         "MDM : {1}" & vbCrLf & _
                         "Press ""Update"" button to FW upgrade."
            Case "ConnectedInfo_ja"
                strRes = "接続完了..." & vbCrLf & _
                         "AP : {0}" & vbCrLf & _
                         "モデム : {1}" & vbCrLf & _
                         """Update"" ボタンをクリックしてください。" & vbCrLf & _
                         "ソフトウェアを更新します。"
            Case "ConnectError"
                strRes = "Please Check the Wifi Connection between your device and 101SI."
            Case "ConnectError_ja"
                strRes = "デバイスと101SIのWi-Fi接続をご確認ください。"
            Case "Connecting"
                strRes = "Connecting with 101SI."
            Case "Connecting_ja"
                strRes = "101SIと接続中..."
            Case "InputIP"
                strRes = "Input IP Address."
            Case "InputIP_ja"
                strRes = "IPアドレスを入力してください。"
            Case "PressConnect"
                strRes = "Press ""Connect"" button to Connect with 101SI."
            Case "PressConnect_ja"
                strRes = "Wi-Fi接続し、""Connect"" ボタンをクリックしてください。"
            Case "SameVersion"
                strRes = "The 101SI FW is same or higher version than current version."
            Case "SameVersion_ja"
                strRes = "この101SIは、すでにアップグレードされています。"
            Case "SetIP"
                strRes = "Set 101SI IP address."
            Case "SetIP_ja"
                strRes = "101SI IPアドレス設定"
            Case "Settings"
                strRes = "Settings"
            Case "Settings_ja"
                strRes = "設定"
            Case "UpdateComplete"
                strRes = "FW Update completed..." & vbCrLf & _
                         "101SI will be rebooted automatically."
            Case "UpdateComplete_ja"
                strRes = "ソフトウェア更新完了" & vbCrLf & _
                         "101SIを再起動します。" & vbCrLf & _
                         "そのままお待ちください。"
            Case "UpdateFail"
                strRes = "Update failed." & vbCrLf & _
                         "Try again..."
            Case "UpdateFail_ja"
                strRes = "ソフトウェア更新に失敗しました。" & vbCrLf & _
                         "再度実施してください。"
            Case "Updating"
                strRes = "Updating..." & vbCrLf & _
                         "Wait for a few minutes..."
            Case "Updating_ja"
                strRes = "ソフトウェア更新中" & vbCrLf & _
                         "数分お待ちください。"
            Case "Waiting"
                strRes = "Waiting for connection with 101SI."
            Case "Waiting_ja"
                strRes = "101SIと接続します。" & vbCrLf & _
                         "しばらくお待ちください。"

        End Select

        ' A key with no matching case falls through the Select unchanged. For example, "Foo" comes
        ' back as "Foo_ja" when Japanese is selected, rather than as an error.
        Return strRes
    End Function
End Module
