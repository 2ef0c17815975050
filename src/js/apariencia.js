// Client checks of the appearance preferences (controles/paginaInicio/apariencia.ascx): the
// control registers these calls with the grid size typed (digits only) and the limit of the
// maxRegistrosGrilla setting.
function valueH_changed(value, limit) {
    if (parseInt(value, 10) > parseInt(limit, 10)) {
        alert('El número de columnas de la grilla no puede ser mayor que ' + limit + '.');
    }
}

function valueV_changed(value, limit) {
    if (parseInt(value, 10) > parseInt(limit, 10)) {
        alert('El número de filas de la grilla no puede ser mayor que ' + limit + '.');
    }
}

function variableNoExiste() {
    alert('No está configurado el máximo de registros de la grilla (maxRegistrosGrilla): no se puede validar el tamaño.');
}
