/*
 * Declares an internal abstract base that requires subclasses to implement a parameterless
 * Calculate.
 */
namespace LPCore.Calculators
{
   abstract class BaseCalculator
   {
      public abstract void Calculate();
   }
}
