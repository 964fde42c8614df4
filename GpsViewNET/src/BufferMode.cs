/*
 * Lists three buffering choices; Automatic is zero, so it is the default.
 */
using System;
namespace GpsViewNET
{
[Serializable]
public enum BufferMode
{
  DontBuffer = 2,
  DoBuffer = 1,
  Automatic = 0
}
}
