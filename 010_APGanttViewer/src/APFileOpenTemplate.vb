' Lists file-open templates; most come as a plain value and a DB-suffixed pair, plus third-party
' and none.
Option Strict On
Option Explicit On 

Public Enum APFileOpenTemplate
    eQS20
    eQS20DB
    eHuman
    eHumanDB
    eThirdParty
    eBasicResource
    eBasicResourceDB
    eBasicEquipment
    eBasicEquipmentDB
    eBasicResEquip
    eBasicResEquipDB
    eBasicResEquipUsage
    eBasicResEquipUsageDB
    eBasicResUsage
    eBasicResUsageDB
    eBasicEquipUsage
    eBasicEquipUsageDB
    eNone
End Enum
