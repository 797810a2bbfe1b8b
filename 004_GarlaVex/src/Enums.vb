''' <summary>
''' Integer codes for message priority (0–2) and message status (0–3).
''' </summary>
Public Enum MESSAGEPRIORITAET
    SOFORT = 0
    BEILOGIN = 1
    IRGENDWANN = 2
End Enum

Public Enum MESSAGESTATUS
    NEU = 0
    GELESEN = 1
    BEARBEITET = 2
    WIEDERVORLAGE = 3
End Enum
