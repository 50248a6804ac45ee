<?php
// Stand-in for the WorkPlan web server's get_file.php (https://<host>/workplan/get_file.php),
// written from its callers (002 clsCommon/clsSql, 003 frmDownLoader). Also the router of
// `php -S`: other requests are served as files from the web root (-t $WPUSER_HOME/www).
// Server paths /home/wpuser/... map to the folder named by the environment variable WPUSER_HOME.
if (parse_url($_SERVER['REQUEST_URI'], PHP_URL_PATH) != '/workplan/get_file.php') return false;
$home = getenv('WPUSER_HOME');
$local = fn($p) => $home . substr($p, strlen('/home/wpuser'));
mysqli_report(MYSQLI_REPORT_ERROR | MYSQLI_REPORT_STRICT);
try {
    switch ($_POST['type']) {
        case 'getfile': // name=<server path> → the file's text
            readfile($local($_POST['name']));
            break;
        case 'getlistdirectory': // name=<dir>/<glob> → comma-separated server paths
            echo implode(',', array_map(fn($f) => '/home/wpuser' . substr($f, strlen($home)),
                array_filter(glob($local($_POST['name'])), 'is_file')));
            break;
        case 'save': // conn_info=host;user;password;db, sql=statements → "true" when all succeed
        case 'read': // sql=one query → {"columns":[[name, .NET type]...],"rows":[[values]...]}
                     // (integers of display width 1, i.e. BOOL columns and comparisons, as Boolean)
            [$host, $user, $password, $dbname] = explode(';', $_POST['conn_info']);
            $db = new mysqli($host, $user, $password, $dbname);
            $db->set_charset('utf8mb4');
            if ($_POST['type'] == 'save') {
                $db->autocommit(false);
                $db->multi_query($_POST['sql']);
                while ($db->more_results()) $db->next_result();
                $db->commit();
                echo 'true';
                break;
            }
            $r = $db->query($_POST['sql']);
            $types = [];
            foreach ($r->fetch_fields() as $f) {
                $int = in_array($f->type, [1, 2, 3, 8, 9]);
                $types[] = [$f->name, $int && $f->length == 1 ? 'System.Boolean' : ($int ? 'System.Int32'
                    : (in_array($f->type, [0, 4, 5, 246]) ? 'System.Decimal'
                    : (in_array($f->type, [7, 10, 12, 14]) ? 'System.DateTime' : 'System.String')))];
            }
            $rows = [];
            foreach ($r->fetch_all(MYSQLI_NUM) as $row) {
                foreach ($row as $i => $v) {
                    if ($v !== null && $types[$i][1] == 'System.Boolean') $row[$i] = (bool)$v;
                    if ($v !== null && $types[$i][1] == 'System.Int32') $row[$i] = (int)$v;
                }
                $rows[] = $row;
            }
            header('Content-Type: application/json; charset=utf-8');
            echo json_encode(['columns' => $types, 'rows' => $rows], JSON_UNESCAPED_UNICODE);
    }
} catch (Throwable $e) {
    echo $e->getMessage();
}
