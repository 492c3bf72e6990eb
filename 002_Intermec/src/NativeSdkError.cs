/*
 * Classifies 32-bit native SDK status codes. The top two bits give the severity and bits 16 to 27
 * give the facility. IsError is true only when both severity bits are set. IsSuccess is its exact
 * negation, so warning and informational codes count as success. MapToMessage gives fixed text for
 * four known codes and a generic text by severity for any other. The private constructor leaves
 * only the static members usable.
 */
namespace Intermec
{
 class NativeSdkError
 {
   public const int ITC_ERROR_FUNCTION_NOT_SUPPORTED = -1047461852;
   public const int ITC_SUCCESS = +26279936;
   public const int ITC_ERROR = -1047461888;
   public const int ITC_FAIL = -1047461887;

   private const int ITC_SEVERITY_BITPOS = 30;
   private const int ITC_FACILITIES_MASK = 0x0FFF0000;
   private const int ITC_FACILITY_BITPOS = 16;
   private const int ITC_MAXFACILITY_VALUE = 0xFFF;
   private const int ITC_SUCCESS_SEVERITY = 0;
   private const int ITC_INFORMATIONAL_SEVERITY = 1;
   private const int ITC_WARNING_SEVERITY = 2;
   private const int ITC_ERROR_SEVERITY  = 3;
   private const int ITC_SEVERITY_MASK = 0x3;
   private const int ITC_MASK_SEVERITY = unchecked((int)0xC0000000);
   private const int ITC_SEVERITYVALUE_ERROR = unchecked((int)0xC0000000);	    // 3
   private const int ITC_SEVERITYVALUE_WARN = unchecked((int)0x80000000);       // 2
   private const int ITC_SEVERITYVALUE_INFO = 0x40000000;       // 1
   private const int ITC_SEVERITYVALUE_SUCCESS = 0x00000000;	// 0

   private NativeSdkError()
   {
   }

   public static bool IsSuccess(int Err)
   {
      return ITC_ISOK(Err);
   }

   public static bool IsError(int Err)
   {
      return ITC_ISERROR(Err);
   }

   public static bool IsNotSupported(int Err)
   {
      return (ITC_ERROR_FUNCTION_NOT_SUPPORTED == Err) ? true : false;
   }

   public static string MapToMessage(int Err)
   {
      string Msg;
      switch (Err)
      {
         case NativeSdkError.ITC_ERROR_FUNCTION_NOT_SUPPORTED:
            Msg = "The SDK function is not supported by the target platform.";
            break;
         case NativeSdkError.ITC_SUCCESS:
            Msg = "SDK function succeeded.";
            break;
         case NativeSdkError.ITC_ERROR:
            Msg = "SDK function failed!";
            break;
         case NativeSdkError.ITC_FAIL:
            Msg = "SDK function failed!";
            break;
         default:
            // Any code without both top bits set falls into the first text.
            if (ITC_ISOK(Err))
               Msg = "Unknown SDK warning, information or success.";
            else 
               Msg = "Unknown SDK Error.";
            break;
      }
      return Msg;
   }

   static bool ITC_ISOK(int err)
   {
      // ITC_ERROR, -1047461888, is 0xC1910000; both top bits are set, so this returns false.
      return ((err & ITC_MASK_SEVERITY) != ITC_SEVERITYVALUE_ERROR) ? true : false;
   }

   static bool ITC_ISSUCCESS(int err)
   {
      // The signed shift yields -1 or -2 for negative codes, so only non-negative codes can match
      // 0 here or 1 in ITC_ISINFO.
      if ((err >> ITC_SEVERITY_BITPOS) == ITC_SUCCESS_SEVERITY)	   // 0
         return true;
      else
         return false;
   }

   static bool ITC_ISINFO(int err)
   {
      if ((err >> ITC_SEVERITY_BITPOS) == ITC_INFORMATIONAL_SEVERITY)  // 1
         return true;
      else
         return false;
   }

   static bool ITC_ISWARNING(int err)
   {
      // The cast to uint makes the shift logical, so 0x80000000 yields 2 instead of a negative
      // number.
      if (((uint)err >> ITC_SEVERITY_BITPOS) == ITC_WARNING_SEVERITY)       //	2
         return true;
      else
         return false;
   }

   static bool ITC_ISERROR(int err)
   {
      return ((err & ITC_MASK_SEVERITY) == ITC_SEVERITYVALUE_ERROR) ? true : false;      
   }

   static int ITC_FACILITY(int err)
   {
      // The mask excludes the severity bits, so the result always lies in 0 to 0xFFF.
      return ((err & ITC_FACILITIES_MASK) >> ITC_FACILITY_BITPOS);
   }
 }

}
