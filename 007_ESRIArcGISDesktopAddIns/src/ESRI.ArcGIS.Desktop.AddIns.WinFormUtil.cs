/*
 * Maps native mouse-button and modifier-key flag values onto the Windows Forms MouseButtons and
 * Keys flag enums, so native input data can be passed on as ordinary .NET input values.
 */
using System;
using System.Windows.Forms;

namespace ESRI.ArcGIS.Desktop.AddIns
{
   static class WinFormUtil
   {

      /// <summary>
      /// Convert the COM button from COM world to .NET world
      ///    eLeftButton  = 1,
      ///    eRightButton = 2,
      ///    eMiddleButton = 4
      /// 
      /// </summary>
      internal static MouseButtons TranslateMouseEvent(int nativeButtonFlag)
      {
         // The native value is a bit mask (1 left, 2 right, 4 middle), so cases 3, 5, 6 and 7 are
         // unions of those bits; for example 5 = 1|4 gives Left|Middle. Zero, negative values and
         // anything above 7 give None.
         switch(nativeButtonFlag) 
         {
            case 1 : return MouseButtons.Left;
            case 2 : return MouseButtons.Right;
            case 3 : return MouseButtons.Left | MouseButtons.Right;
            case 4 : return MouseButtons.Middle;
            case 5 : return MouseButtons.Left | MouseButtons.Middle;
            case 6 : return MouseButtons.Right | MouseButtons.Middle;
            case 7 : return MouseButtons.Left | MouseButtons.Right | MouseButtons.Middle;
            default: return MouseButtons.None;
         }
      }

      /// <summary>
      /// Convert the native key flag to IDE
      /// 
      ///   eNone = 0,
      ///   eShift = 1,
      ///   eCtrl = 2,
      ///   eShiftCtrl = 3,
      ///   eAlt = 4,
      ///   eShiftAlt = 5,
      ///   eCtrlAlt = 6,
      ///   eShiftCtrlAlt = 7
      /// 
      /// </summary>
      internal static Keys TranslateShiftKey(int shift)
      {
         // Uses the same mask scheme (1 Shift, 2 Ctrl, 4 Alt), so 6 = 2|4 gives Control|Alt. Any
         // value outside 0–7 gives Keys.None instead of throwing.
         switch(shift)
         {
            case 0 : return Keys.None;
            case 1 : return Keys.Shift;
            case 2 : return Keys.Control;
            case 3 : return Keys.Shift | Keys.Control;
            case 4 : return Keys.Alt;
            case 5 : return Keys.Shift | Keys.Alt;
            case 6 : return Keys.Control | Keys.Alt;
            case 7 : return Keys.Shift | Keys.Control | Keys.Alt;
            default : return Keys.None;
         }
      }
   }
}
