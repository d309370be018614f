Option Strict Off
Option Explicit On

Imports SyneTro.Classes
Imports System
Imports Kompas6API5
Imports KompasAPI7
Imports Kompas6Constants
Imports Kompas6Constants3D

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


End Class
