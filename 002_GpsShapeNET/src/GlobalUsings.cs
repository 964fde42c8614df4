// GpsShapeNET is built into GpsViewNET.dll with 003's core (gtObject, gtString, gtLinkedList...),
// which lives in namespace GpsViewNET.
global using GpsViewNET;
