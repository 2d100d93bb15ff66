/*
 * Returns the member name from a lambda such as () => obj.Prop, whose body must be a member
 * access.
 */
using System;
using System.Linq.Expressions;


namespace LP_Misc
{
    public static class ReflectionUtility
    {
        public static string GetPropertyName<T>(Expression<Func<T>> expression)
        {
            var body = (MemberExpression)expression.Body;
            return body.Member.Name;
        }



    }
}
