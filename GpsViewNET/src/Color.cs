/*
 * Holds one color as separate red, green and blue short values.
 */
using System;
namespace GpsViewNET
{
[Serializable]
internal struct Color
{
  public short Red;
  public short Green;
  public short Blue;
}
}
