/*
 * Holds one named set of four margins (courtyard, toe, heel and side) with value equality and a
 * memberwise copy. The name is fixed at construction while the numbers stay settable, and
 * Periphery writes toe, heel and side at once.
 */
using System;

namespace LPCore.Data
{
   public class SMDEnvironmentItem : ICloneable
   {
      private readonly string _environmentName;
      public string Name
      {
         get { return _environmentName; }
      }
      /// <summary>
      /// All four margins stay 0; the parameterless SMDEnvironments constructor builds its items
      /// this way.
      /// </summary>
      public SMDEnvironmentItem(String settingName)
      {
         _environmentName = settingName;
      }
      public SMDEnvironmentItem(String settingName, double courtyard, double toe, double heel, double side)
      {
         _environmentName = settingName;
         _courtYard = courtyard;
         _toe = toe;
         _heel = heel;
         _side = side;
      }
      /// <summary>
      /// Copies periphery into toe, heel and side; for example (name, 0.2, 0.05) yields courtyard
      /// 0.2 and 0.05 for the other three.
      /// </summary>
      public SMDEnvironmentItem(String settingName, double courtyard, double periphery) : this(settingName, courtyard, periphery, periphery, periphery)
      { }

      private double _courtYard;

     
      private double _toe;
      

     
      private double _heel;
      

     
      private double _side;
      

     
      public double Courtyard
      {
         set{ _courtYard = value; }
         get { return _courtYard; }
      }

      public double Toe
      {
         set { _toe = value; }
         get { return _toe; }
      }

      public double Heel
      {
         set { _heel = value; }
         get { return _heel; }
      }

      public double Side
      {
         set { _side = value; }
         get { return _side; }
      }

      public double Periphery
      {
         set { _toe = value; _heel = value; _side = value; }
         // Returns toe alone; heel and side match it only if they were given the same value.
         get { return _toe; }
      }

      public object Clone()
      {
         // The fields are doubles and a string, so the shallow copy shares nothing mutable.
         return this.MemberwiseClone();
      }
      public override int GetHashCode()
      {
         return Toe.GetHashCode() ^ Side.GetHashCode() ^ Heel.GetHashCode() ^ Name.GetHashCode();
      }
      public override bool Equals(object obj)
      {
         if (obj is SMDEnvironmentItem)
         {
            SMDEnvironmentItem tmp = obj as SMDEnvironmentItem;
            return this.Courtyard == tmp.Courtyard &&
                   this.Toe == tmp.Toe && 
                   this.Heel == tmp.Heel &&
                   this.Side == tmp.Side &&
                   this.Name == tmp.Name;
         }
         return false;
      }
   }
}
