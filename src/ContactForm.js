// Contact form: the map of the address (Google Maps JavaScript API v3) and the captcha checked before a post.
var map, geocoder;

function initialize(zoom) {
    var canvas = document.getElementById('map_canvas');
    if (!canvas) return;
    geocoder = new google.maps.Geocoder();
    map = new google.maps.Map(canvas, { zoom: zoom, center: new google.maps.LatLng(0, 0), mapTypeId: google.maps.MapTypeId.ROADMAP });
}

// Centres the map on the address, with a marker whose info window shows info.
function showAddress(info, address) {
    if (!map) return;
    geocoder.geocode({ address: address }, function (results, status) {
        if (status != google.maps.GeocoderStatus.OK) return;
        var location = results[0].geometry.location;
        map.setCenter(location);
        var marker = new google.maps.Marker({ map: map, position: location, title: address });
        new google.maps.InfoWindow({ content: info }).open(map, marker);
    });
}

// Puts a new random code in txtCaptcha.
function DrawCaptcha() {
    var chars = 'ABCDEFGHJKLMNPQRSTUVWXYZ23456789', code = '';
    for (var i = 0; i < 6; i++) code += chars.charAt(Math.floor(Math.random() * chars.length));
    document.getElementById('txtCaptcha').value = code;
}

// Stops the post when the typed code differs from the captcha; a form without captcha posts.
function validateForm() {
    var captcha = document.getElementById('txtCaptcha');
    if (!captcha || document.getElementById('txtInput').value == captcha.value) return true;
    alert('The code you typed does not match the picture. Please try again.');
    DrawCaptcha();
    return false;
}
