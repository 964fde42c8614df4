/*
 * Numbers the five alignment choices; center is zero, the enum default.
 */
using System;
namespace GpsViewNET
{
[Serializable]
public enum AlignType
{
  ALIGN_BOTTOM = 4,
  ALIGN_TOP = 3,
  ALIGN_RIGHT = 2,
  ALIGN_LEFT = 1,
  ALIGN_CENTER = 0
}
}
