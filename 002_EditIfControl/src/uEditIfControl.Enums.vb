' The item kinds and limit-message modes that the forms' designers assign to
' uEditIfControl.ItemType and uEditIfControl.LimitMessage (both Integer properties).
Partial Class uEditIfControl

    ''' <summary>ItemType: 0 = numeric, 1 = combo box; a value outside 0-3 hides the editor.</summary>
    Public Enum enItemType As Integer
        iText = 0
        iNumber = 1
        iAllString = -1
    End Enum

    ''' <summary>ItemType of the SEt01 rows: a numeric value with unit, or combo boxes.</summary>
    Public Enum ITEM_TYPE As Integer
        EDIT_COMBO_UNIT = 0
        EDIT_COMBO = 1
        UNKNOWN = -1
    End Enum

    ''' <summary>LimitMessage: 1 shows the out-of-range message box.</summary>
    Public Enum LIMIT_MESSAGE As Integer
        NON_MESSAGE = 0
        MESSAGE_BOX = 1
    End Enum

End Class

Namespace EditIfControlWrap

    ''' <summary>ItemType of the program page rows: combo box, or blind box only.</summary>
    Public Enum ITEM_TYPE As Integer
        COMBO = 1
        BLIND = -1
    End Enum

End Namespace
