// Stand-in for the ADODB enums (Microsoft ActiveX Data Objects) that the ADO wrapper uses.
namespace ADODB
{
    /// <summary>
    /// These enums hold only some of ADO's members, each with ADO's own number.
    /// </summary>
    public enum CursorTypeEnum { adOpenUnspecified = -1, adOpenDynamic = 2 }
    public enum LockTypeEnum { adLockUnspecified = -1, adLockOptimistic = 3 }
    public enum CursorLocationEnum { adUseServer = 2, adUseClient = 3 }
    public enum ObjectStateEnum { adStateClosed = 0, adStateOpen = 1 }
    public enum AffectEnum { adAffectCurrent = 1, adAffectAll = 3 }
    public enum ParameterDirectionEnum { adParamInput = 1 }
    public enum ResyncEnum { adResyncAllValues = 2 }
    public enum DataTypeEnum
    {
        adEmpty = 0, adTinyInt = 16, adSmallInt = 2, adInteger = 3, adBigInt = 20, adUnsignedTinyInt = 17,
        adUnsignedSmallInt = 18, adUnsignedInt = 19, adUnsignedBigInt = 21, adSingle = 4, adDouble = 5,
        adCurrency = 6, adDecimal = 14, adNumeric = 131, adBoolean = 11, adVariant = 12, adGUID = 72,
        adDate = 7, adDBDate = 133, adDBTime = 134, adDBTimeStamp = 135, adBSTR = 8, adChar = 129,
        adLongVarChar = 201, adWChar = 130, adVarWChar = 202, adLongVarWChar = 203,
        adBinary = 128, adLongVarBinary = 205
    }
}
