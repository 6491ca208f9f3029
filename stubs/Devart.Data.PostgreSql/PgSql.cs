// Stand-in for the Devart.Data.PostgreSql ADO.NET provider, which no registry here serves.
// Only the members that the project's code calls; all the work is handed on to Npgsql.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;
using Npgsql;

namespace Devart.Data.PostgreSql
{
  public class PgSqlConnection : IDisposable
  {
    internal readonly NpgsqlConnection Inner = new NpgsqlConnection();
    private string connectionString;

    public string ConnectionString
    {
      get { return connectionString; }
      set { connectionString = value; Inner.ConnectionString = ToNpgsql(value); }
    }

    public ConnectionState State { get { return Inner.State; } }

    public void Open() { Inner.Open(); }
    public void Close() { Inner.Close(); }
    public void Dispose() { Inner.Dispose(); }

    // The provider's keys (server, PORT, uid, pwd, database, CharSet) in Npgsql's spelling.
    private static string ToNpgsql(string value)
    {
      var source = new DbConnectionStringBuilder { ConnectionString = value ?? "" };
      var target = new NpgsqlConnectionStringBuilder();
      foreach (string key in source.Keys)
      {
        string name = key.ToLowerInvariant();
        if (name == "server") name = "Host";
        else if (name == "uid") name = "Username";
        else if (name == "pwd") name = "Password";
        else if (name == "charset") name = "Client Encoding";
        target[name] = source[key];
      }
      return target.ConnectionString;
    }
  }

  public class PgSqlParameter
  {
    public string ParameterName { get; set; }
    public DbType DbType { get; set; }
    public ParameterDirection Direction { get; set; } = ParameterDirection.Input;
    public object Value { get; set; }
  }

  public class PgSqlParameterCollection
  {
    private readonly List<PgSqlParameter> items = new List<PgSqlParameter>();
    internal IEnumerable<PgSqlParameter> Items { get { return items; } }

    public PgSqlParameter Add(PgSqlParameter parameter)
    {
      items.Add(parameter);
      return parameter;
    }

    public PgSqlParameter this[string name]
    {
      get { return items.Find(p => string.Equals(p.ParameterName, name, StringComparison.OrdinalIgnoreCase)); }
    }
  }

  public class PgSqlCommand : IDisposable
  {
    // "... RETURNING a, b INTO :x, :y" hands the returned columns to the named out parameters.
    private static readonly Regex ReturningInto = new Regex(@"\bRETURNING\s+(.+?)\s+INTO\s+(:\w+(\s*,\s*:\w+)*)\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

    public PgSqlCommand() { }

    public PgSqlCommand(string sql, PgSqlConnection connection)
    {
      CommandText = sql;
      Connection = connection;
    }

    public PgSqlConnection Connection { get; set; }
    public string CommandText { get; set; }
    public int CommandTimeout { get; set; } = 30;
    public PgSqlParameterCollection Parameters { get; } = new PgSqlParameterCollection();

    private NpgsqlCommand Build(string sql)
    {
      var command = new NpgsqlCommand(sql, Connection.Inner) { CommandTimeout = CommandTimeout };
      foreach (var p in Parameters.Items)
        if (p.Direction == ParameterDirection.Input || p.Direction == ParameterDirection.InputOutput)
          command.Parameters.Add(new NpgsqlParameter(p.ParameterName, p.DbType) { Value = p.Value ?? DBNull.Value });
      return command;
    }

    public int ExecuteNonQuery()
    {
      Match into = ReturningInto.Match(CommandText ?? "");
      if (!into.Success)
        using (var command = Build(CommandText))
          return command.ExecuteNonQuery();

      string[] names = into.Groups[2].Value.Split(',');
      using (var command = Build(CommandText.Substring(0, into.Index) + "RETURNING " + into.Groups[1].Value))
      using (var reader = command.ExecuteReader())
      {
        int rows = 0;
        while (reader.Read())
        {
          rows++;
          for (int i = 0; i < names.Length && i < reader.FieldCount; i++)
          {
            PgSqlParameter target = Parameters[names[i].Trim().TrimStart(':')];
            if (target != null)
              target.Value = reader.GetValue(i);
          }
        }
        return rows;
      }
    }

    public PgSqlDataReader ExecuteReader()
    {
      var command = Build(CommandText);
      return new PgSqlDataReader(command.ExecuteReader());
    }

    /// <summary>
    /// Dispose does nothing in this stub, unlike the provider's command, a DbCommand whose Dispose
    /// runs the component's disposal.
    /// </summary>
    public void Dispose() { }
  }

  /// <summary>
  /// This stub reader is not IDisposable and offers only Read, Close, HasRows and two indexers,
  /// unlike the provider's reader, a DbDataReader that can also be disposed.
  /// </summary>
  public class PgSqlDataReader
  {
    private readonly NpgsqlDataReader inner;

    internal PgSqlDataReader(NpgsqlDataReader inner) { this.inner = inner; }

    public bool HasRows { get { return inner.HasRows; } }
    public object this[int index] { get { return inner.GetValue(index); } }
    public object this[string name] { get { return inner[name]; } }

    public bool Read() { return inner.Read(); }
    public void Close() { inner.Close(); }
  }
}
