// Key filter of a number box: digits, and when allowed a leading minus and one decimal separator.
function pulsaNumero(evento, id, negativos, decimales, separador) {
    var tecla = evento.key;
    if (!tecla || tecla.length > 1 || evento.ctrlKey || evento.metaKey) return true;
    if (tecla >= '0' && tecla <= '9') return true;
    var valor = document.getElementById(id).value;
    if (negativos && tecla == '-') return valor.indexOf('-') == -1;
    if (decimales && tecla == separador) return valor.indexOf(separador) == -1;
    return false;
}
