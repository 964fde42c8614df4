/*
 * Lets each wrapper report its ObjectType, which convIDrawObject switches on to unwrap it.
 */
namespace GpsViewNET
{
public interface IDrawObject
{
  ObjectType ObjectType { get; }
}
}
