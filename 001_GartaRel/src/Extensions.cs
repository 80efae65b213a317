/*
 * Converts an untyped ArrayList into a typed List by casting each element in order; an element not
 * castable to T throws InvalidCastException.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Collections;
using System.Net.Security;

internal static class Extensions
{

    public static List<T> ToList<T>(this ArrayList arrayList)
    {

        var list = new List<T>(arrayList.Count);

        foreach (var item in arrayList)
        {
            list.Add((T)item);
        }

        return list;
    }


}
