// Stand-in for the Google Maps JavaScript API v3, which cannot load on a closed network: only the
// google.maps members that the module's script calls. The map writes the address and info text into its div.
var google = { maps: {
    MapTypeId: { ROADMAP: 'roadmap' },
    GeocoderStatus: { OK: 'OK', ZERO_RESULTS: 'ZERO_RESULTS' },
    LatLng: function (lat, lng) { this.lat = lat; this.lng = lng; },
    Geocoder: function () {
        // No geocoding service here: the address itself stands for its location.
        this.geocode = function (request, callback) {
            if (!request.address) { callback([], google.maps.GeocoderStatus.ZERO_RESULTS); return; }
            callback([{ formatted_address: request.address, geometry: { location: { address: request.address } } }], google.maps.GeocoderStatus.OK);
        };
    },
    Map: function (div, options) {
        this.div = div;
        this.zoom = options.zoom;
        div.setAttribute('data-zoom', options.zoom);
        div.style.border = '1px solid #999';
        this.setCenter = function (location) { div.setAttribute('data-center', location.address || ''); };
    },
    Marker: function (options) {
        this.map = options.map;
        var p = document.createElement('p');
        p.className = 'map-marker';
        p.textContent = options.title;
        options.map.div.appendChild(p);
    },
    InfoWindow: function (options) {
        this.open = function (map) {
            var p = document.createElement('p');
            p.className = 'map-info';
            p.textContent = options.content;
            map.div.appendChild(p);
        };
    }
} };
