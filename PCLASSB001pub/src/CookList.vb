Option Strict Off

''' <summary>
''' Session keys; USER_ID, value 0, is the only one.
''' </summary>
Public Enum CookList
    USER_ID = 0

End Enum
