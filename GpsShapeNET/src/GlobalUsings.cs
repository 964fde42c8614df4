// GpsShapeNET is built into GpsViewNET.dll with GpsViewNET's core (gtObject, gtString, gtLinkedList...),
// which lives in namespace GpsViewNET.
global using GpsViewNET;
