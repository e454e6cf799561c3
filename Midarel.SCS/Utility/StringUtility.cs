/*
 * Checks a value for excluded characters, adding a rule that depends on the system type. One group
 * of types also rejects the two-character text backslash-n, and another also rejects any character
 * with code 0 to 31. The remaining types use only the shared exclusion check.
 */
using System.Linq;
using System;

namespace Midarel.SCS.Utility {
   public class StringUtility {
      /// <summary>
      /// A verbatim literal, so this is a backslash followed by n, not a line feed.
      /// </summary>
      private static string CheckNewLineString = @"\n";

      public static bool HasExclusionCharacter(string exclusionString, string value, SystemTypes system) {
         if (system == SystemTypes.DSPS || 
             system == SystemTypes.ASPS || 
             system == SystemTypes.MSPS || 
             system == SystemTypes.BMS) {

            // COMPO運用での制御文字(\n)の格納確認
            return Common.Util.StringUtils.HasExclusionCharacter(exclusionString, value) ||
                value.Contains(CheckNewLineString);
         }
         else if (system == SystemTypes.CSIS ||
                  system == SystemTypes.F2NSS ||
                  system == SystemTypes.CODEM2 ||
                  system == SystemTypes.F2NTA) {

            // CSIS運用での制御文字の格納確認
            if (Common.Util.StringUtils.HasExclusionCharacter(exclusionString, value)) {
               return true;
            }
            // Codes 0 to 31 include tab, line feed and carriage return.
            for (int index = 0; index <= 31; index++) {
               // 制御文字のリスト化をして、引数で渡された文字列に含まれているか確認する
               if (value.Contains(char.ConvertFromUtf32(index))) {
                  return true;
               }
            }
            return false;
         }
         else {
            return Common.Util.StringUtils.HasExclusionCharacter(exclusionString, value);
         }
      }

   }
}
