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
    return Results.Text(Uri.EscapeDataString(Param("HelpUrl", "GED", request.ReadFormAsync().Result["coLg"])));
});

// A mail or an attachment filed into a folder of a case's store: its file written there and its
// row in dbo.Intradoc, replaced when the folder already holds a file of that name.
app.MapPost("/api/miridor/saveDocument", (HttpRequest request) =>
{
    var form = request.ReadFormAsync().Result;
    string affCode = form["affcode"], fileName = form["filename"];
    string location = Param("PathRoot") + "\\" + affCode + "\\" + ((string)form["idfolder"]).Trim('\\') + "\\";
    string folder = location.Replace('\\', '/');
    Directory.CreateDirectory(folder);
    File.WriteAllBytes(Path.Combine(folder, fileName), Convert.FromBase64String(form["content"]));
    object Id() => Rows("SELECT id_Code FROM Intradoc WHERE id_location = @p0 AND id_filename = @p1", location, fileName).FirstOrDefault()?["id_Code"];
    var existing = Id();
    if (existing != null)
        Rows("UPDATE Intradoc SET id_comment = @p1, us_code = @p2, dUpdate = NOW() WHERE id_Code = @p0", existing, (string)form["comment"], (string)form["user"]);
    else
        Rows("INSERT INTO Intradoc (aff_code, id_location, id_filename, id_comment, id_outlook, us_code, dCreate, dUpdate) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, NOW(), NOW())",
            affCode, location, fileName, (string)form["comment"], !string.IsNullOrEmpty(form["mail"]), (string)form["user"]);
    return Results.Text(new JsonObject { ["existing"] = existing != null, ["document_uuid"] = (existing ?? Id()).ToString() }.ToJsonString(), "application/json");

});

// The services entry (002's procedures): the clients of a case, the collaborators, the pricing
// methods, the form computed after a change, a line saved, the lines listed, a line deleted.
app.MapGet("/api/miridor/clients/{affCode}", (string affCode) => Json(Rows(
    "SELECT c.co_Code AS co_code, c.co_Full AS co_last_name, '' AS co_first_name, c.co_Full AS co_display, c.co_Code AS `key` " +
    "FROM AffaireClient a JOIN Contact c ON c.co_Code = a.co_Code WHERE a.aff_Code = @p0 ORDER BY c.co_Full", affCode)));
app.MapGet("/api/miridor/collabos", () => Json(Rows("SELECT col_Code AS col_code, col_Name AS col_name FROM Collabo ORDER BY col_Name")));
app.MapGet("/api/miridor/methodesTarifs/{lg}", (string lg) => Json(Rows(
    "SELECT mt_Code AS dd_code, mt_Label AS dd_label FROM pelsavan.MethodTarif " +
    "WHERE lg_Code = IF(EXISTS (SELECT 1 FROM pelsavan.MethodTarif WHERE lg_Code = @p0), @p0, 'FR') ORDER BY mt_Code", lg.ToUpperInvariant())));
app.MapPost("/api/miridor/formExecPres", (HttpRequest request) =>
{
    var f = request.ReadFormAsync().Result;
    var prest = Rows("CALL pelsavan.PrestFormExecV2(@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15)",
        (string)f["mode"], (string)f["itemChanged"], (string)f["sysDep"], (string)f["sysYear"], (string)f["affCode"], (string)f["coCode"], (string)f["colCode"],
        (string)f["preDate"], (string)f["tarCode"], (string)f["MethodTarif"], (string)f["preMemo"], Number(f["preTarif"]), f["preUrgent"] == "Y",
        Number(f["preQty"]), Number(f["preAmount"]), f["preToBill"] == "Y")[0];
    string text(string column) => Convert.ToString(prest[column], System.Globalization.CultureInfo.InvariantCulture);
    return Results.Text(new JsonObject
    {
        ["sys_Dep"] = (string)f["sysDep"], ["sys_Year"] = (string)f["sysYear"], ["aff_Code"] = (string)f["affCode"],
        ["co_code"] = text("co_Code"), ["co_Full"] = text("co_Full"), ["col_Code"] = text("col_Code"),
        ["pre_Date"] = ((DateTime)prest["pre_Date"]).ToString("yyyy-MM-dd"), ["tar_Code"] = text("tar_Code"),
        ["tar_Name"] = (string)Rows("SELECT tar_Name FROM Tarif WHERE tar_Code = @p0", text("tar_Code")).FirstOrDefault()?["tar_Name"] ?? "",
        ["tar_Unit"] = text("tar_Unit"), ["pre_Method_Tarif"] = text("pre_Method_Tarif"), ["pre_Method_Tarif_Lock"] = text("pre_Method_Tarif_Lock"),
        ["pre_Tarif"] = text("pre_Tarif"), ["pre_Urgent"] = text("pre_Urgent") == "O" ? "Y" : "N", ["pre_Qty"] = text("pre_Qty"),
        ["pre_Amount"] = text("pre_Amount"), ["pre_Memo"] = text("pre_Memo"), ["pre_to_Bill"] = text("pre_To_Bill") == "O" ? "Y" : "N",
    }.ToJsonString(), "application/json");
});
app.MapPost("/api/miridor/savePrest", (HttpRequest request) =>
{
    var f = request.ReadFormAsync().Result;
    Rows("CALL pelsavan.PrestFormInsert(@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14)",
        (string)f["sysDep"], (string)f["sysYear"], (string)f["affCode"], (string)f["coCode"], (string)f["colCode"], (string)f["preDate"], (string)f["tarCode"],
        Number(f["preTarif"]), f["preUrgent"] == "Y", Number(f["preUrgency"]), Number(f["preQty"]), Number(f["preAmount"]), (string)f["preMemo"],
        f["preToBill"] == "Y", (string)f["preMethodTarif"]);
    return Results.Text("{}", "application/json");
});
app.MapPost("/api/miridor/prestLines", (HttpRequest request) =>
{
    var f = request.ReadFormAsync().Result;
    return Json(Rows("SELECT pre_Code AS Code, aff_Code AS Affaire, co_Code AS Client, DATE_FORMAT(pre_Date, '%Y-%m-%d') AS Date, IF(pre_To_Bill, 'Y', 'N') AS `à Facturer`, " +
        "tar_Code AS Tarif, IF(pre_Urgent, 'Y', 'N') AS Urgent, pre_Qty AS `Quantité`, pre_Amount AS Total, COALESCE(pre_Memo, '') AS Memo FROM pelsavan.Prestation " +
        "WHERE aff_Code = @p0 AND (@p1 = '' OR co_Code = @p1) AND (@p2 = '' OR col_Code = @p2) ORDER BY pre_Date, pre_Code",
        (string)f["affCode"], (string)f["coCode"] ?? "", (string)f["colCode"] ?? ""));
});
app.MapPost("/api/miridor/deletePrest", (HttpRequest request) =>
{
    Rows("CALL pre_DeleteById(@p0)", (string)request.ReadFormAsync().Result["preCode"]);
    return Results.Text("{}", "application/json");
});

app.Run(Environment.GetEnvironmentVariable("MIRIDOR_GED_URL") ?? "http://127.0.0.1:5108");

// A number of the form, written with "." or ","; none is 0.
decimal Number(string text) =>
    decimal.TryParse((text ?? "").Replace(',', '.'), System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, out var n) ? n : 0;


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

// A cabinet parameter (of the store's section Intradoc unless named), whatever its department; the
// one of the language given first.
string Param(string code, string section = "Intradoc", string lg = "") =>
    (string)Rows("SELECT cabp_value FROM CabinetParam WHERE cabp_section = @p0 AND cabp_code = @p1 ORDER BY lg_code <> @p2", section, code, lg)
        .FirstOrDefault()?["cabp_value"] ?? "";


// Rows as a JSON array; a BOOLEAN column (tinyint) is a JSON boolean.
IResult Json(List<Dictionary<string, object>> rows) => Results.Text(new JsonArray(rows.Select(r => (JsonNode)new JsonObject(r.Select(c =>
    KeyValuePair.Create(c.Key, c.Value switch
    {
        DBNull => null,
        bool b => JsonValue.Create(b),

        _ => (JsonNode)JsonValue.Create(Convert.ToString(c.Value, System.Globalization.CultureInfo.InvariantCulture)),
    })))).ToArray()).ToJsonString(), "application/json");
