/*
 * Keeps SMDEnvironmentItem values in a dictionary keyed by name, with four built-in keys reached
 * through named properties, by name, or by a fixed index. Constructors seed the built-in keys, the
 * properties overwrite them in place, set adds further names, and Clone deep-copies every item.
 * Equality compares entries pairwise in the dictionary's enumeration order.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LPCore.Data
{
   public class SMDEnvironments : ICloneable
   {
      public static class BuildIn
      {
         public const String LEAST      = "Least";
         public const String NOMINAL    = "Nominal";
         public const String MOST       = "Most";
         public const String USER       = "User";
      }

      private Dictionary<String, SMDEnvironmentItem> _envirmentItems = new Dictionary<string, SMDEnvironmentItem>();

      /// <summary>
      /// Seeds all four built-in keys with items whose margins are all zero.
      /// </summary>
      public SMDEnvironments()
      {
         _envirmentItems.Add(SMDEnvironments.BuildIn.LEAST   , new SMDEnvironmentItem(SMDEnvironments.BuildIn.LEAST  ));
         _envirmentItems.Add(SMDEnvironments.BuildIn.NOMINAL , new SMDEnvironmentItem(SMDEnvironments.BuildIn.NOMINAL));
         _envirmentItems.Add(SMDEnvironments.BuildIn.MOST    , new SMDEnvironmentItem(SMDEnvironments.BuildIn.MOST   ));
         _envirmentItems.Add(SMDEnvironments.BuildIn.USER    , new SMDEnvironmentItem(SMDEnvironments.BuildIn.USER   ));
      }
      public SMDEnvironments(SMDEnvironmentItem most, SMDEnvironmentItem nominal, SMDEnvironmentItem least):this(most,nominal,least,null)
      { }
      /// <summary>
      /// Stores least, nominal and most as given, null included. When user is null the USER key is
      /// left out, and User and getByIndex(3) then throw KeyNotFoundException.
      /// </summary>
      public SMDEnvironments(SMDEnvironmentItem most, SMDEnvironmentItem nominal, SMDEnvironmentItem least, SMDEnvironmentItem user)
       {
         _envirmentItems.Add(SMDEnvironments.BuildIn.LEAST   , least);
         _envirmentItems.Add(SMDEnvironments.BuildIn.NOMINAL , nominal);
         _envirmentItems.Add(SMDEnvironments.BuildIn.MOST    , most);
         if(user != null)
            _envirmentItems.Add(SMDEnvironments.BuildIn.USER, user);
      }

      /// <summary>
      /// All four properties overwrite by key without checking that the item's own Name matches.
      /// Their getters throw KeyNotFoundException when the key is absent.
      /// </summary>
      public SMDEnvironmentItem Least
      {
         set
         {
            _envirmentItems[BuildIn.LEAST] = value;
         }
         get
         {
            return _envirmentItems[BuildIn.LEAST];
         }
      }

      public SMDEnvironmentItem Nominal
      {
         set
         {
            _envirmentItems[BuildIn.NOMINAL] = value;
         }
         get
         {
            return _envirmentItems[BuildIn.NOMINAL];
         }
      }

      public SMDEnvironmentItem Most
      {
         set
         {
            _envirmentItems[BuildIn.MOST] = value;
         }
         get
         {
            return _envirmentItems[BuildIn.MOST];
         }
      }
      public SMDEnvironmentItem User
      {
         set
         {
            _envirmentItems[BuildIn.USER] = value;
         }
         get
         {
            return _envirmentItems[BuildIn.USER];
         }
      }

      /// <summary>
      /// Throws KeyNotFoundException for a name that was never added.
      /// </summary>
      public SMDEnvironmentItem get(String name)
      {
         return _envirmentItems[name];
      }

      /// <summary>
      /// Uses the item's Name as key and throws ArgumentException if that key already exists, so
      /// built-in entries can be replaced only through the properties.
      /// </summary>
      public void set(SMDEnvironmentItem environment)
      {
         _envirmentItems.Add(environment.Name, environment);
      }

      /// <summary>
      /// Index order runs from Most down to Least, then User, the reverse of insertion order;
      /// out-of-range indices give null instead of an exception.
      /// </summary>
      public SMDEnvironmentItem getByIndex(int index)
      {
         switch (index)
         {
            case 0:
               return _envirmentItems[BuildIn.MOST];
            case 1:
               return _envirmentItems[BuildIn.NOMINAL];
            case 2:
               return _envirmentItems[BuildIn.LEAST];
            case 3:
               return _envirmentItems[BuildIn.USER];
            default:
               return null;
               
         }
      }

      public object Clone()
      {
         // MemberwiseClone would share the dictionary, so the copy gets its own, and every item is
         // cloned, including those added through set.
         SMDEnvironments tmp = this.MemberwiseClone() as SMDEnvironments;
         tmp._envirmentItems = new Dictionary<string, SMDEnvironmentItem>();
         foreach (KeyValuePair<String, SMDEnvironmentItem> keyValue in this._envirmentItems)
         {
            tmp._envirmentItems.Add(keyValue.Key, keyValue.Value.Clone() as SMDEnvironmentItem);
         }
         return tmp;
      }


      public override int GetHashCode()
      {
         return _envirmentItems.GetHashCode();
      }
      public override bool Equals(object obj)
      {
         if(obj is SMDEnvironments)
         {
            SMDEnvironments tmp = obj as SMDEnvironments;
            // KeyValuePair equality falls back to SMDEnvironmentItem.Equals for each value, but
            // pairs are matched by position, so the same entries added in another order can
            // compare unequal.
            return this._envirmentItems.SequenceEqual(tmp._envirmentItems);
         }
         return false;
      }
   }
}
