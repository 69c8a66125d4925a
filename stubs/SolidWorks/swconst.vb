' Stand-in for SolidWorks and its Document Manager: the enums the program passes (SolidWorks.Interop.swconst
' and SolidWorks.Interop.swdocumentmgr). Only the members the program names.
Namespace SolidWorks.Interop.swconst
    Public Enum swDocumentTypes_e
        swDocPART = 1
        swDocASSEMBLY = 2
        swDocDRAWING = 3
    End Enum

    Public Enum swSaveAsOptions_e
        swSaveAsOptions_Silent = 1
    End Enum

    Public Enum swFileLoadError_e
        swGenericError = 1
        swFileNotFoundError = 2
    End Enum

    Public Enum swFeatMgrPane_e
        swFeatMgrPaneTop = 1
    End Enum

    Public Enum swTreeControlItemType_e
        swFeatureManagerItem_Unsupported = 0
        swFeatureManagerItem_Feature = 1
    End Enum

    Public Enum swUnitSystem_e
        swUnitSystem_CGS = 1
        swUnitSystem_MKS = 2
        swUnitSystem_IPS = 3
        swUnitSystem_MMGS = 5
        swUnitSystem_MMKS = 6
    End Enum

    Public Enum swLengthUnit_e
        swINCH = 3
    End Enum
End Namespace

Namespace SolidWorks.Interop.swdocumentmgr
    Public Enum SwDmDocumentType
        swDmDocumentUnknown = 0
        swDmDocumentPart = 1
        swDmDocumentAssembly = 2
        swDmDocumentDrawing = 3
    End Enum

    Public Enum SwDmDocumentOpenError
        swDmDocumentOpenErrorNone = 0
        swDmDocumentOpenErrorFail = 1
        swDmDocumentOpenErrorFileNotFound = 2
    End Enum

    Public Enum SwDmTableType
        swDmTableTypeBom = 1
    End Enum
End Namespace
