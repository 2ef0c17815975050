// The pie chart of the chart control (controles/paginaInicio/inc_grafica.ascx).
// items: one string per slice, "'label',count,link" (label "12(40%)-A"), already sorted as the
// legend; slice i takes the legend's colour i. With flag set, each slice shows its label's count
// and percentage. The canvas takes the width and height given.
function iniciarC(flag, canvasId, items, width, height) {
    var colores = ['#FF6347', '#999900', '#008080', '#B22222', '#8B008B'];
    var canvas = document.getElementById(canvasId);
    if (!canvas || !canvas.getContext) return;
    canvas.width = width;
    canvas.height = height;
    var datos = [], total = 0, i;
    for (i = 0; i < items.length; i++) {
        var m = /^'([\s\S]*?)',(\d+(?:\.\d+)?),/.exec(items[i]);
        if (!m) continue;
        datos.push({ etiqueta: m[1], cantidad: parseFloat(m[2]) });
        total += parseFloat(m[2]);
    }
    if (total <= 0) return;
    var ctx = canvas.getContext('2d');
    var x = width / 2, y = height / 2, radio = Math.min(width, height) / 2 - 4;
    var inicio = -Math.PI / 2;
    for (i = 0; i < datos.length; i++) {
        var angulo = 2 * Math.PI * datos[i].cantidad / total;
        ctx.beginPath();
        ctx.moveTo(x, y);
        ctx.arc(x, y, radio, inicio, inicio + angulo);
        ctx.closePath();
        ctx.fillStyle = colores[i % colores.length];
        ctx.fill();
        ctx.strokeStyle = '#fff';
        ctx.stroke();
        if (flag && angulo > 0.3) {
            var k = datos[i].etiqueta.indexOf(')-');
            var medio = inicio + angulo / 2;
            ctx.fillStyle = '#fff';
            ctx.font = 'bold 11px sans-serif';
            ctx.textAlign = 'center';
            ctx.textBaseline = 'middle';
            ctx.fillText(k >= 0 ? datos[i].etiqueta.slice(0, k + 1) : datos[i].etiqueta,
                x + Math.cos(medio) * radio * 0.6, y + Math.sin(medio) * radio * 0.6);
        }
        inicio += angulo;
    }
}
