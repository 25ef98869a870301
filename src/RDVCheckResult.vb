' v2.8.4 プログレス説明文のメッセージを存在しないpidでも更新可能にする
Public Enum RDVCheckResult
    ''' <summary>
    ''' Values are implicit, 0 to 3, so inserting a member renumbers later ones.
    ''' </summary>
    none_pid                                     ' RDVチェックしないpidだった
    Can_Write_RDV                            ' RDV書き込み（RDVチェック成功）
    Can_Write
    Not_Write                                    ' その他　書き込みするな
End Enum
