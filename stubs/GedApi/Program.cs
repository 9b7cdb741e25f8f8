// Stand-in for the document store's web API (stubs/GedApi): the routes that 007 calls, answered
// from the Miridor database on MariaDB, the same data as 002's store (the folder tree dbo.idt, the
// documents dbo.Intradoc, the cabinet parameters of section Intradoc) and the files under its
// PathRoot. Every call must carry the x-token of this machine (environment MIRIDOR_GED_TOKEN).
using System.Data;
using System.Text.Json.Nodes;
using MySqlConnector;

var app = WebApplication.CreateBuilder(args).Build();
string token = Environment.GetEnvironmentVariable("MIRIDOR_GED_TOKEN") ?? "";
string database = "Server=127.0.0.1;Port=3306;Database=dbo;User ID=avcondb;Password=<db-service-password>;NoBackslashEscapes=true";

app.Use(async (context, next) =>
{
    if (context.Request.Headers["x-token"] != token) { context.Response.StatusCode = 401; return; }
    await next();
});

// The user of the store, by Windows user name.
app.MapGet("/api/miridor/user/{name}", (string name) => Json(Rows("SELECT * FROM GedUser WHERE us_Name = @p0", name)));

// Cases, contacts and tariffs whose code starts with the text or whose name holds it, the code
// itself first; no text lists them all.
app.MapGet("/api/miridor/affaire/{text?}", (string text) => Json(Rows(
    "SELECT aff_Code AS aff_code, aff_Name AS aff_name, CONCAT(aff_Code, ' - ', aff_Name) AS aff_display, aff_Code AS `key` FROM Affaire " +
    "WHERE aff_Code LIKE CONCAT(@p0, '%') OR aff_Name LIKE CONCAT('%', @p0, '%') ORDER BY aff_Code <> @p0, aff_Code", text ?? "")));
app.MapGet("/api/miridor/contact/{text?}", (string text) => Json(Rows(
    "SELECT co_Code AS co_code, COALESCE(co_Last_Name, co_Full) AS co_last_name, COALESCE(co_First_Name, '') AS co_first_name, " +
    "CONCAT(co_Code, ' - ', co_Full) AS co_display, co_Code AS `key` FROM Contact " +
    "WHERE co_Code LIKE CONCAT(@p0, '%') OR co_Full LIKE CONCAT('%', @p0, '%') ORDER BY co_Code <> @p0, co_Code", text ?? "")));
app.MapGet("/api/miridor/tarif/{text?}", (string text) => Json(Rows(
    "SELECT tar_Code AS tar_code, tar_Name AS tar_name, CONCAT(tar_Code, ' - ', tar_Name) AS tar_display, '' AS tar_type, tar_Unit AS tar_unit FROM Tarif " +
    "WHERE tar_Code LIKE CONCAT(@p0, '%') OR tar_Name LIKE CONCAT('%', @p0, '%') ORDER BY tar_Code <> @p0, tar_Code", text ?? "")));

// The folder tree of a case's (or contact's) store, with the number of documents in each folder.
app.MapGet("/api/document/tree/{code}/{type}", (string code, string type) =>
{
    var folders = Rows("SELECT idt_Code, idt_Relation, idt_Lib FROM idt ORDER BY idt_Lib");
    var counts = Rows("SELECT TRIM(TRAILING '\\' FROM id_location) AS id_location, COUNT(*) AS n FROM Intradoc WHERE aff_code = @p0 GROUP BY 1", code)
        .ToDictionary(r => (string)r["id_location"], r => Convert.ToInt32(r["n"]));
    string root = Param("PathRoot") + "\\" + code;
    JsonArray Children(object parent, string path) => new JsonArray(folders.Where(f => Equals(f["idt_Relation"], parent)).Select(f =>
    {
        string location = path + "\\" + f["idt_Lib"];
        return (JsonNode)new JsonObject
        {
            ["Code"] = (string)f["idt_Code"], ["Lib"] = (string)f["idt_Lib"],
            ["NbDoc"] = counts.GetValueOrDefault(location), ["children"] = Children(f["idt_Code"], location),
        };
    }).ToArray());
    return Results.Text(new JsonObject { ["tree"] = Children(DBNull.Value, root) }.ToJsonString(), "application/json");
});

// The folder where mails in (oimsg) or out (oomsg) go by default: the code of the folder that the
// cabinet parameter Intradoc/Path_Msg_oi or Path_Msg_oo names by its path ("Courrier\Entrant").
app.MapGet("/api/miridor/getdefaulttree/AFF/{code}/{kind}", (string code, string kind) =>
{
    string path = Param(kind == "oimsg" ? "Path_Msg_oi" : "Path_Msg_oo");
    object parent = DBNull.Value, folder = null;
    foreach (string lib in path.Split('\\', StringSplitOptions.RemoveEmptyEntries))
    {
        folder = Rows("SELECT idt_Code FROM idt WHERE idt_Lib = @p0 AND idt_Relation <=> @p1", lib, parent).FirstOrDefault()?["idt_Code"];
        if (folder == null) break;
        parent = folder;
    }
    return Results.Text((string)folder ?? "");
});

// The documents of a folder of a case's store ("Courrier\Entrant\").
app.MapPost("/api/miridor/getTreeDocs", (HttpRequest request) =>
{
    var form = request.ReadFormAsync().Result;
    string location = Param("PathRoot") + "\\" + form["affcode"] + "\\" + ((string)form["idfolder"]).TrimEnd('\\');
    return Json(Rows("SELECT id_filename AS id_FileName, COALESCE(id_comment, '') AS id_Comment, DATE_FORMAT(dCreate, '%d/%m/%Y %H:%i') AS dCreate, " +
        "DATE_FORMAT(dUpdate, '%d/%m/%Y %H:%i') AS dUpdate, id_Code AS ged_Id FROM Intradoc WHERE aff_code = @p0 AND TRIM(TRAILING '\\' FROM id_location) = @p1 ORDER BY id_filename",
        (string)form["affcode"], location));
});

// A document fetched for the caller: a copy of its file in a folder of its own, by URL-encoded path.
app.MapGet("/api/document/file/{id}", (int id) =>
{
    var row = Rows("SELECT id_location, id_filename FROM Intradoc WHERE id_Code = @p0", id).FirstOrDefault();
    if (row == null) return Results.NotFound();
    string source = Path.Combine(((string)row["id_location"]).Replace('\\', '/'), (string)row["id_filename"]);

    string copy = Path.Combine(Path.GetTempPath(), "miridor-ged", Guid.NewGuid().ToString("N"), id.ToString());
    Directory.CreateDirectory(Path.GetDirectoryName(copy));
    File.Copy(source, copy);
    return Results.Text(new JsonObject { ["url"] = Uri.EscapeDataString(copy) }.ToJsonString(), "application/json");
});

// The address of the help in the user's language: the cabinet parameter GED/HelpUrl, URL-encoded.
app.MapPost("/api/miridor/getHelp", (HttpRequest request) =>
{
    var form = request.ReadFormAsync().Result;
    string url = (string)Rows("SELECT cabp_value FROM CabinetParam WHERE cabp_section = 'GED' AND cabp_code = 'HelpUrl' ORDER BY lg_code <> @p0", (string)form["coLg"])
        .FirstOrDefault()?["cabp_value"] ?? "";
    return Results.Text(Uri.EscapeDataString(url));
});

app.Run(Environment.GetEnvironmentVariable("MIRIDOR_GED_URL") ?? "http://127.0.0.1:5108");

List<Dictionary<string, object>> Rows(string sql, params object[] values)
{
    using var connection = new MySqlConnection(database);
    connection.Open();
    using var command = new MySqlCommand(sql, connection);
    for (int i = 0; i < values.Length; i++) command.Parameters.AddWithValue("@p" + i, values[i]);
    using var reader = command.ExecuteReader();
    var rows = new List<Dictionary<string, object>>();
    while (reader.Read()) rows.Add(Enumerable.Range(0, reader.FieldCount).ToDictionary(reader.GetName, reader.GetValue));
    return rows;
}

// A cabinet parameter of the store (section Intradoc), whatever its department and language.
string Param(string code) =>
    (string)Rows("SELECT cabp_value FROM CabinetParam WHERE cabp_section = 'Intradoc' AND cabp_code = @p0", code).FirstOrDefault()?["cabp_value"] ?? "";

// Rows as a JSON array; a BOOLEAN column (tinyint) is a JSON boolean.
IResult Json(List<Dictionary<string, object>> rows) => Results.Text(new JsonArray(rows.Select(r => (JsonNode)new JsonObject(r.Select(c =>
    KeyValuePair.Create(c.Key, c.Value switch
    {
        DBNull => null,
        bool b => JsonValue.Create(b),

        _ => (JsonNode)JsonValue.Create(Convert.ToString(c.Value, System.Globalization.CultureInfo.InvariantCulture)),
    })))).ToArray()).ToJsonString(), "application/json");
