/*
 * Marks whether a custom datum, a custom grid, or neither applies.
 */
using System;
namespace GpsViewNET
{
[Serializable]
internal enum CustomDatumGrid
{
  None = 0,
  CustomGrid = 2,
  CustomDatum = 1
}
}
