/*
 * A single read-only GUID, set once when the class is first used.
 */
using System;

namespace Devart.Data.PostgreSql.Vs
{
  internal static class GuidList
  {
    public static readonly Guid guidVsPackageCmdSet = new Guid("8C5A1E2D-4B7F-4E0A-9D63-2F1B7C4E9A05");
  }
}
